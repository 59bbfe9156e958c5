/*
 * Clears the Windows Media Player control's playlist, adds only the given file and starts playing
 * it at once.
 */
using AxWMPLib;

namespace AlraLio
{
    public class MediaPreview : AxWindowsMediaPlayer, IPreview
    {
        public void Preview(string path)
        {
            var myMedia = newMedia(path);
            currentPlaylist.clear();
            currentPlaylist.appendItem(myMedia);
            Ctlcontrols.play();
        }
    }
}
