// Stand-in for IWshRuntimeLibrary (the Windows Script Host object model through COM, used for shortcuts; no COM
// under Mono): WshShell.CreateShortcut gives a shortcut whose TargetPath is read from an existing .lnk file (any other
// file reads as a new shortcut) and written by Save as a Shell Link (.lnk) file: header and LinkInfo with the target
// path in ANSI and Unicode.
// Reading also follows a LinkInfo naming a network share (\\server\share\...).
using System;
using System.IO;
using System.Text;

namespace IWshRuntimeLibrary
{
    public interface IWshShell3
    {
        object CreateShortcut(string PathLink);
    }

    public class WshShell : IWshShell3
    {
        /// <summary>Like the Script Host: an existing shortcut file is read, a new one (or a file that is no shortcut) is empty until saved.</summary>
        public object CreateShortcut(string PathLink)
        {
            return new WshShortcut(PathLink);
        }
    }

    public class WshShellClass : WshShell
    {
    }

    public interface IWshShortcut
    {
        string TargetPath { get; set; }
        void Save();
    }

    internal class WshShortcut : IWshShortcut
    {
        private const int HasLinkTargetIDList = 0x1, HasLinkInfo = 0x2, IsUnicode = 0x80;
        private const int VolumeIDAndLocalBasePath = 0x1, CommonNetworkRelativeLinkAndPathSuffix = 0x2;
        private static readonly Guid LinkClsid = new Guid("00021401-0000-0000-C000-000000000046");

        private readonly string pathLink;

        internal WshShortcut(string pathLink)
        {
            this.pathLink = pathLink;
            TargetPath = "";
            if (File.Exists(pathLink))
                TargetPath = ReadTarget(File.ReadAllBytes(pathLink));
        }

        public string TargetPath { get; set; }

        public void Save()
        {
            byte[] ansiPath = Encoding.ASCII.GetBytes(TargetPath + "\0");
            byte[] unicodePath = Encoding.Unicode.GetBytes(TargetPath + "\0");
            const int headerSize = 0x24, volumeIdSize = 0x11;
            int localBasePath = headerSize + volumeIdSize;
            int commonPathSuffix = localBasePath + ansiPath.Length;
            int localBasePathUnicode = commonPathSuffix + 1;
            int commonPathSuffixUnicode = localBasePathUnicode + unicodePath.Length;
            int linkInfoSize = commonPathSuffixUnicode + 2;

            using (var writer = new BinaryWriter(File.Create(pathLink)))
            {
                writer.Write(0x4C);
                writer.Write(LinkClsid.ToByteArray());
                writer.Write(HasLinkInfo | IsUnicode);
                writer.Write(Directory.Exists(TargetPath) ? 0x10 : 0x80);
                var info = new FileInfo(TargetPath);
                bool exists = info.Exists;
                writer.Write(exists ? info.CreationTimeUtc.ToFileTimeUtc() : 0L);
                writer.Write(exists ? info.LastAccessTimeUtc.ToFileTimeUtc() : 0L);
                writer.Write(exists ? info.LastWriteTimeUtc.ToFileTimeUtc() : 0L);
                writer.Write(exists ? (int)info.Length : 0);
                writer.Write(0);                // icon index
                writer.Write(1);                // SW_SHOWNORMAL
                writer.Write((short)0);         // hot key
                writer.Write(new byte[10]);     // reserved

                writer.Write(linkInfoSize);
                writer.Write(headerSize);
                writer.Write(VolumeIDAndLocalBasePath);
                writer.Write(headerSize);       // VolumeID offset
                writer.Write(localBasePath);
                writer.Write(0);                // no network link
                writer.Write(commonPathSuffix);
                writer.Write(localBasePathUnicode);
                writer.Write(commonPathSuffixUnicode);
                writer.Write(volumeIdSize);
                writer.Write(3);                // DRIVE_FIXED
                writer.Write(0);                // serial number
                writer.Write(0x10);             // label offset: empty label
                writer.Write((byte)0);
                writer.Write(ansiPath);
                writer.Write((byte)0);
                writer.Write(unicodePath);
                writer.Write((short)0);
                writer.Write(0);                // no extra data
            }
        }

        private static string ReadTarget(byte[] data)
        {
            if (data.Length < 0x4C || BitConverter.ToInt32(data, 0) != 0x4C)
                return "";     // not a shortcut (e.g. an empty new file): a new one, as the Script Host ignores a failed load
            int flags = BitConverter.ToInt32(data, 0x14);
            int pos = 0x4C;
            if ((flags & HasLinkTargetIDList) != 0)
                pos += 2 + BitConverter.ToUInt16(data, pos);
            if ((flags & HasLinkInfo) == 0)
                return "";

            int headerSize = BitConverter.ToInt32(data, pos + 4);
            int infoFlags = BitConverter.ToInt32(data, pos + 8);
            bool unicode = headerSize >= 0x24;
            string suffix = unicode && BitConverter.ToInt32(data, pos + 32) != 0
                ? ReadUnicode(data, pos + BitConverter.ToInt32(data, pos + 32))
                : ReadAnsi(data, pos + BitConverter.ToInt32(data, pos + 24));
            if ((infoFlags & VolumeIDAndLocalBasePath) != 0)
            {
                string basePath = unicode && BitConverter.ToInt32(data, pos + 28) != 0
                    ? ReadUnicode(data, pos + BitConverter.ToInt32(data, pos + 28))
                    : ReadAnsi(data, pos + BitConverter.ToInt32(data, pos + 16));
                return basePath + suffix;
            }
            if ((infoFlags & CommonNetworkRelativeLinkAndPathSuffix) != 0)
            {
                int net = pos + BitConverter.ToInt32(data, pos + 20);
                int netNameOffset = BitConverter.ToInt32(data, net + 8);
                string netName = netNameOffset > 0x14
                    ? ReadUnicode(data, net + BitConverter.ToInt32(data, net + 20))
                    : ReadAnsi(data, net + netNameOffset);
                return suffix.Length == 0 ? netName : netName + "\\" + suffix;
            }
            return "";
        }

        private static string ReadAnsi(byte[] data, int start)
        {
            int end = Array.IndexOf(data, (byte)0, start);
            return Encoding.Default.GetString(data, start, end - start);
        }

        private static string ReadUnicode(byte[] data, int start)
        {
            int end = start;
            while (data[end] != 0 || data[end + 1] != 0)
                end += 2;
            return Encoding.Unicode.GetString(data, start, end - start);
        }
    }
}
