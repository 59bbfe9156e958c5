/*
 * Wraps a file on disk, derives its display name, name without extension and upper-cased
 * extension, and builds a text view of it for display. GetText first probes the file's leading
 * bytes through IsZipCompressedData, which sets IsZipCompressed as it runs. For a gzip file it
 * lists the single entry. For a PK zip file, including one with no entries, it lists the archive's
 * entries. Any other file is read as plain text up to a line limit. The "NFS" driver keeps the
 * full name and leaves the extension empty.
 */
using System;
using System.Text;
using System.IO;
using Ionic.Zip;

namespace DncnetPlugin {

	public class BaseFile {
		/// <summary>
		/// Signatures compared with the first four bytes of the file, or two bytes for gzip, as
		/// read by BitConverter; the empty-archive signature lets a zip with no entries still be
		/// treated as compressed.
		/// </summary>
		const int ZIP_LEAD_BYTES = 0x04034b50;
		const ushort GZIP_LEAD_BYTES = 0x8B1F;
		const int ZIP_EMPTY_LEAD_BYTES = 0x06054B50;

		protected FileInfo     fileInfo;
		protected string fFilePath;
		protected string fFileName;
		protected string fExt;
		protected string fFileNameWithoutExt;
		protected bool   fIsZipCompressed;
		protected string fSubFolder;

		#region Accessor
		public string FilePath {
			get { return this.fFilePath; }
		}

		public string FileName {
			get { return this.fFileName; }
		}

		public string Ext {
			get { return this.fExt; }
		}

		public string FileNameWithoutExt {
			get { return this.fFileNameWithoutExt; }
		}

		public DateTime FileLastWriteTime {
			get { return this.fileInfo.LastWriteTime; }
		}

		public bool IsZipCompressed {
			get { return this.fIsZipCompressed; }
			set { this.fIsZipCompressed = value; }
		}
		#endregion


		public BaseFile(string filePath, string driver = "") {
			fSubFolder = string.Empty;
			fFilePath = filePath;
			fFileName = Path.GetFileName(filePath);
			fileInfo = new FileInfo(filePath);
			// With driver "NFS" nothing is stripped: FileNameWithoutExt equals FileName and
			// GetExtension returns an empty Ext.
			fFileNameWithoutExt = driver.Equals("NFS") ? fFileName : Path.GetFileNameWithoutExtension(fFileName);
			fExt = GetExtension(driver, fFileName);
		}

		public BaseFile(string filePath, string subFolder, string driver = "") {
			fSubFolder = subFolder;
			fFilePath = filePath;
			// FileName here includes subFolder, so the name without extension and Ext are taken
			// from that relative name, while fileInfo still points at the real path.
			fFileName = Path.Combine(subFolder, Path.GetFileName(filePath));
			fileInfo = new FileInfo(filePath);
			fFileNameWithoutExt = driver.Equals("NFS") ? fFileName : Path.GetFileNameWithoutExtension(fFileName);
			fExt = GetExtension(driver, fFileName);
		}

		public static string GetExtension(string driver, string filename) {
			// Extension keeps its dot and is upper-cased, e.g. "a.dnc" gives ".DNC".
			return !driver.Equals("NFS") ? Path.GetExtension(filename).ToUpper() : string.Empty;
		}

		/// <summary>
		/// On any exception the message text is returned as if it were content, and tooBig stays
		/// false.
		/// </summary>
		public string GetText(out bool tooBig) {
			StringBuilder resultData = new StringBuilder();
			int nbLines = 0;
			tooBig = false;
			string line;
			try {
				// IsZipCompressed is set as a side effect, so the property reflects the latest
				// GetText call.
				fIsZipCompressed = this.IsZipCompressedData();
				if (fIsZipCompressed) {
					bool firstLine = true;
					StringBuilder zipText = new StringBuilder();
					// Gzip data holds a single entry, opened with the gzip reader: its name comes from the
					// gzip header, its date from the header's time (seconds since 1970 UTC), its size from
					// reading it through.
					using (FileStream fs = new FileStream(fFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)) {
						// The first two bytes identify gzip, and bytes 4 to 7 hold the header time
						// used below; the seek rewinds so the gzip reader starts at the header.
						byte[] leadBytes = new byte[8];
						fs.Read(leadBytes, 0, 8);
						fs.Seek(0, SeekOrigin.Begin);
						if (this.IsGZipCompressedData(leadBytes)) {
							using (Ionic.Zlib.GZipStream gzip = new Ionic.Zlib.GZipStream(fs, Ionic.Zlib.CompressionMode.Decompress)) {
								// The whole stream is decompressed and discarded so that FileName
								// is parsed and TotalOut gives the uncompressed size.
								gzip.CopyTo(Stream.Null);
								zipText.Append(string.Format("{0}: {1}{2}", Globals.Lang.GetMsg("Zipfile"), Path.GetFileName(fFilePath), Environment.NewLine));
								zipText.Append(string.Format("\n{1,-22} {2,8}  {0}{3}", Globals.Lang.GetMsg("Filename"), Globals.Lang.GetMsg("Modified"), Globals.Lang.GetMsg("Size"), Environment.NewLine));
								zipText.Append(string.Format("{0}{1}", new string('-', 60), Environment.NewLine));
								// For example, a header time of 86400 gives 1970-01-02 00:00:00
								// UTC, which is then shown in local time.
								zipText.Append(string.Format("{1,-22} {2,8}  {0}{3}", gzip.FileName, new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(BitConverter.ToUInt32(leadBytes, 4)).ToLocalTime().ToString("yyyy-MM-dd HH:mm:ss"), gzip.TotalOut, Environment.NewLine));
							}
							return zipText.ToString();
						}
					}
					// Reached for the PK zip and empty-zip signatures; the column headers are
					// written only before the first entry, so an empty archive shows msg_102
					// instead.
					using (ZipFile zip = ZipFile.Read(fFilePath)) {
						zipText.Append(string.Format("{0}: {1}{2}", Globals.Lang.GetMsg("Zipfile"), Path.GetFileName(zip.Name), Environment.NewLine));
						// On total les fichiers...
						if (zip.Entries.Count > 0) {
							foreach (ZipEntry zEntry in zip) {
								if (firstLine) {
									zipText.Append(string.Format("\n{1,-22} {2,8}  {0}{3}", Globals.Lang.GetMsg("Filename"), Globals.Lang.GetMsg("Modified"), Globals.Lang.GetMsg("Size"), Environment.NewLine));
									zipText.Append(string.Format("{0}{1}", new string('-', 60), Environment.NewLine));
									firstLine = false;
								}
								zipText.Append(string.Format("{1,-22} {2,8}  {0}{3}", zEntry.FileName, zEntry.LastModified.ToString("yyyy-MM-dd HH:mm:ss"), zEntry.UncompressedSize, Environment.NewLine));
							}
						} else {
							zipText.Append(string.Format("\n{0}", Globals.Lang.GetMsg("msg_102")));
						}
					}
					return zipText.ToString();
				} else {
					using (StreamReader sr = new StreamReader(fFilePath, Encoding.Default)) {
						// Collection stops once MaxIsoLines lines are kept; the count is checked
						// after ReadLine, so one extra line may be read and dropped.
						while ((line = sr.ReadLine()) != null && nbLines < Globals.PluginParams.MaxIsoLines) {
							resultData.AppendLine(line);
							nbLines++;
						}
						sr.Close();
					}
					// True whenever the limit was reached, including a file with exactly
					// MaxIsoLines lines.
					tooBig = nbLines >= Globals.PluginParams.MaxIsoLines;
					return resultData.ToString();
				}
			} catch (Exception ex) {
				return ex.Message;
			}
		}

		internal bool IsZipEmptyCompressedData(byte[] data) {
			if (BitConverter.ToInt32(data, 0) == ZIP_EMPTY_LEAD_BYTES) {
				return true;
			}
			return false;
		}

		internal bool IsPkZipCompressedData(byte[] data) {
			if (BitConverter.ToInt32(data, 0) == ZIP_LEAD_BYTES) {
				return true;
			}
			return false;
		}

		internal bool IsGZipCompressedData(byte[] data) {
			if (BitConverter.ToUInt16(data, 0) == GZIP_LEAD_BYTES) {
				return true;
			}
			return false;
		}

		public bool IsCompressedData(byte[] data) {
			return this.IsPkZipCompressedData(data) || this.IsGZipCompressedData(data);
		}

		internal bool IsZipCompressedData() {
			// FileShare.ReadWrite lets a file still open for writing be probed; the stream is
			// closed in finally on every path.
			FileStream fs = new FileStream(fFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
			fs.Seek(0, SeekOrigin.Begin);
			// create a 4 byte data block
			try {
				byte[] testBytes = new byte[4];
				// A file shorter than four bytes leaves zeros in the buffer, which match no
				// signature, so the method returns false; read errors are swallowed and also give
				// false.
				fs.Read(testBytes, 0, 4);
				if (this.IsGZipCompressedData(testBytes)) {
					return true;
				}
				if (this.IsPkZipCompressedData(testBytes)) {
					return true;
				}
				if (this.IsZipEmptyCompressedData(testBytes)) {
					return true;
				}
			} catch {
			} finally {
				fs.Close();
			}
			return false;
		}

		public override string ToString() {
			return fFileName;
		}
	}
}
