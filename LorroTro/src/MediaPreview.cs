/*
 * Plays an audio or video file in an embedded media player, replacing whatever was in its current
 * playlist.
 */
using System;
using WMPLib;

namespace LorroTro
{
    public class MediaPreview : AxWMPLib.AxWindowsMediaPlayer, IPreview
    {
        public void Preview(String path)
        {
            IWMPMedia media = this.newMedia(path);
            this.currentPlaylist.clear();
            this.currentPlaylist.appendItem(media);
            this.Ctlcontrols.play();
        }
    }
}
