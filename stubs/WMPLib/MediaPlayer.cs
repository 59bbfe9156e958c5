// Stand-in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer) and the WMPLib interfaces
// it hands out (no ActiveX and no player under Mono): a plain control holding a playlist of media files and
// showing which media it holds and whether play was asked; no sound or picture is decoded.
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace WMPLib
{
    public interface IWMPMedia
    {
        string name { get; }
        string sourceURL { get; }
    }

    public interface IWMPPlaylist
    {
        void clear();
        void appendItem(IWMPMedia pIWMPMedia);
    }

    public interface IWMPControls
    {
        void play();
    }
}

namespace AxWMPLib
{
    using WMPLib;

    public class AxWindowsMediaPlayer : Control
    {
        private readonly Playlist playlist;
        private readonly PlayerControls controls;

        public AxWindowsMediaPlayer()
        {
            playlist = new Playlist(this);
            controls = new PlayerControls(this);
        }

        public IWMPPlaylist currentPlaylist { get { return playlist; } }
        public IWMPControls Ctlcontrols { get { return controls; } }

        public IWMPMedia newMedia(string bstrURL)
        {
            return new Media(bstrURL);
        }

        internal bool Playing { get; set; }

        /// <summary>
        /// Instead of video, this stub draws one text line per playlist item, marking the first
        /// with "&gt; " while Playing.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var lines = new List<string>();
            foreach (IWMPMedia media in playlist.Items)
                lines.Add((Playing && lines.Count == 0 ? "> " : "  ") + media.name + "  (" + media.sourceURL + ")");
            TextRenderer.DrawText(e.Graphics, string.Join("\n", lines), Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak);
        }

        private class Media : IWMPMedia
        {
            internal Media(string url)
            {
                sourceURL = url;
            }

            public string name { get { return Path.GetFileNameWithoutExtension(sourceURL); } }
            public string sourceURL { get; private set; }
        }

        private class Playlist : IWMPPlaylist
        {
            private readonly AxWindowsMediaPlayer player;
            internal readonly List<IWMPMedia> Items = new List<IWMPMedia>();

            internal Playlist(AxWindowsMediaPlayer player)
            {
                this.player = player;
            }

            public void clear()
            {
                Items.Clear();
                player.Playing = false;
                player.Invalidate();
            }

            public void appendItem(IWMPMedia pIWMPMedia)
            {
                Items.Add(pIWMPMedia);
                player.Invalidate();
            }
        }

        private class PlayerControls : IWMPControls
        {
            private readonly AxWindowsMediaPlayer player;

            internal PlayerControls(AxWindowsMediaPlayer player)
            {
                this.player = player;
            }

            /// <summary>
            /// Unlike Windows Media Player, which starts playback, this only sets Playing when the
            /// playlist is non-empty and repaints; nothing is played.
            /// </summary>
            public void play()
            {
                player.Playing = player.playlist.Items.Count > 0;
                player.Invalidate();
            }
        }
    }
}
