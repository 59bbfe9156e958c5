/*
 * Drives the plugin's file grid for machine M01 through its private menu items, handlers and
 * dialogs by reflection, as a user would, and checks what reaches the plant folders and the
 * plugin's controls. One PlantFixture is shared, so the plugin, its form and the folders carry
 * over between tests; tests that change the filter, info view, folder tree or a machine's
 * parameters put them back. Dialog answers are set up before the click that opens them, and
 * server-filed results are awaited with WaitFor. NcFtp serves FTP for the JOB folder test.
 */
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;
using Xunit;
using static DncnetPlugin.Tests.PlantFixture;
using static Tests.Common.PlantFixtureBase;

namespace DncnetPlugin.Tests
{
    /// <summary>
    /// The jobs of the file grid, run through the plugin's menus as a user does, against the sample
    /// plant and the plant server stand-in.
    /// </summary>
    public class JobsTests : IClassFixture<PlantFixture>
    {
        readonly PlantFixture f;
        readonly DataGridView grid;

        public JobsTests(PlantFixture fixture)
        {
            f = fixture;
            // dgvIso is the grid of programs; it is the same control in every test, since the
            // fixture keeps one plugin.
            grid = f.Find<DataGridView>("dgvIso");
            // Runs before each test, since xUnit makes a new instance per test, so every test
            // starts with M01 selected whatever the previous one left.
            f.Pm.ObjectSelected(new TreeNode("M01") { Tag = f.Server.Machines.Values.First(m => m.Name == "M01") });
        }

        string[] Listed()
        {
            // Names are sorted so tests can compare whole lists whatever the grid's order.
            return grid.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["cIso"].Value).OrderBy(s => s).ToArray();
        }

        void Select(string program)
        {
            // Setting CurrentCell selects the row; DoEvents lets the queued UI messages of that
            // change be handled before the next step.
            grid.CurrentCell = grid.Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells["cIso"].Value == program).Cells["cIso"];
            Application.DoEvents();
        }

        void Click(string menuItem)
        {
            // Menu items are private fields of the plugin's main control, found by name;
            // PerformClick raises their Click as a user's click does.
            var ui = f.Plugin.Instance.MainUserControl;
            ((ToolStripItem)ui.GetType().GetField(menuItem, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(ui)).PerformClick();
        }

        /// <summary>Raises a control event as the Designer wires it.</summary>
        void Handler(string name, object sender, System.EventArgs e)
        {
            var ui = f.Plugin.Instance.MainUserControl;
            ui.GetType().GetMethod(name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(ui, new[] { sender, e });
        }

        static T Field<T>(object o, string name)
        {
            // GetField with NonPublic does not return private fields declared in base classes, so
            // each type up the chain is searched in turn; default(T) comes back when none has the
            // field.
            for (var type = o.GetType(); type != null; type = type.BaseType)
            {
                var fi = type.GetField(name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
                if (fi != null) return (T)fi.GetValue(o);
            }
            return default(T);
        }

        /// <summary>Answers the plugin's file dialog with the given file.</summary>
        System.Action<Form> Choose(string path)
        {
            // The dialog passed in is not used: the plugin's own FileDialog, held in its
            // openFileDlg field, is filled through its private file name box and open button.
            return dialog =>
            {
                var dlg = Field<FileDialog>(f.Plugin.Instance.MainUserControl, "openFileDlg");
                Field<ComboBox>(dlg, "fileNameComboBox").Text = path;
                Field<Button>(dlg, "openSaveButton").PerformClick();
            };
        }

        /// <summary>Runs a job with the machine's dncnet.ini fields changed (index, value, ...) as the server reads them, then puts them back.</summary>
        void As(string machine, System.Action job, params object[] fields)
        {
            var m01 = f.Server.Machines.Values.First(m => m.Name == machine);
            var param = typeof(brideRia.MainMachine).GetField("fDncParams", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
            // old is kept unchanged and restored in finally, so the job sees the changed fields
            // only while it runs.
            var old = (string[])param.GetValue(m01);
            // Padding with 80 empty strings lets a job set an index beyond the machine's own
            // parameters, such as 73 in the TbDeco test.
            var changed = old.Concat(Enumerable.Repeat("", 80)).ToArray();
            // fields alternate index and value: 7, "EIP600", 8, "COM1" sets index 7 to EIP600 and
            // index 8 to COM1.
            for (int i = 0; i < fields.Length; i += 2) changed[(int)fields[i]] = (string)fields[i + 1];
            System.Action<string[]> select = p =>
            {
                param.SetValue(m01, p);
                // After each swap, SetListPots on the plugin's current server and a new selection
                // of the machine make the plugin take up the parameters now in place.
                Call(Field<object>(f.Plugin.Instance.MainUserControl, "currentServer"), "SetListPots");
                f.Pm.ObjectSelected(new TreeNode(machine) { Tag = m01 });
            };
            select(changed);
            try { job(); }
            finally { select(old); }
        }

        /// <summary>The NC's FTP server in passive mode: NLST &lt;pattern&gt; lists the files of dir that match, a line each with CRLF; RETR sends one, DELE deletes one, STOR stores one; seen gets each command line.</summary>
        static int NcFtp(string dir, System.Collections.Generic.List<string> seen)
        {
            // Port 0 picks a free port for the control connection; it is returned so the caller
            // can put it in the FTP address.
            var control = new TcpListener(IPAddress.Loopback, 0);
            control.Start();
            // The thread serves one control connection at a time, for as long as the test process
            // runs; IsBackground keeps it from holding the process open.
            new System.Threading.Thread(() =>
            {
                while (true)
                    using (var c = control.AcceptTcpClient())
                    {
                        var r = new StreamReader(c.GetStream());
                        // Replies end with CRLF and are flushed at once, since an FTP client waits
                        // for each reply line before going on.
                        var w = new StreamWriter(c.GetStream()) { AutoFlush = true, NewLine = "\r\n" };
                        TcpListener data = null;
                        w.WriteLine("220 NC");
                        // Commands are read until QUIT or until the client closes the connection.
                        for (string line; (line = r.ReadLine()) != null && !line.StartsWith("QUIT");)
                        {
                            // seen is shared with the test thread, which reads it after the
                            // transfer.
                            lock (seen) seen.Add(line);
                            // The command is the first word and the argument the rest without a
                            // leading '/', so "RETR /O1001" reads O1001 from dir.
                            string cmd = line.Split(' ')[0], arg = line.Substring(cmd.Length).Trim().TrimStart('/');
                            if (cmd == "USER") w.WriteLine("331 password");
                            else if (cmd == "PASS") w.WriteLine("230 logged in");
                            else if (cmd == "PWD") w.WriteLine("257 \"/\"");
                            else if (cmd == "CWD") w.WriteLine("250 ok");
                            else if (cmd == "PASV")
                            {
                                // Each PASV opens a fresh data listener that the next NLST, RETR
                                // or STOR uses for one transfer and then stops.
                                data = new TcpListener(IPAddress.Loopback, 0);
                                data.Start();
                                int port = ((IPEndPoint)data.LocalEndpoint).Port;
                                // The port goes out as two bytes, high then low: port 50000 gives
                                // 195,80, since 195 × 256 + 80 = 50000.
                                w.WriteLine("227 Passive (127,0,0,1,{0},{1})", port / 256, port % 256);
                            }
                            else if (cmd == "NLST" || cmd == "RETR")
                            {
                                w.WriteLine("150 data");
                                // RETR sends the file's bytes; NLST takes the argument as a file
                                // pattern and sends the matching names, one per CRLF line.
                                byte[] bytes = cmd == "RETR" ? File.ReadAllBytes(Path.Combine(dir, arg)) : System.Text.Encoding.ASCII.GetBytes(string.Concat(Directory.GetFiles(dir, arg).Select(x => Path.GetFileName(x) + "\r\n")));
                                using (var d = data.AcceptTcpClient()) d.GetStream().Write(bytes, 0, bytes.Length);
                                data.Stop();
                                w.WriteLine("226 done");
                            }
                            else if (cmd == "STOR")
                            {
                                w.WriteLine("150 data");
                                // STOR copies until the client closes the data connection, which
                                // marks the end of the file.
                                using (var d = data.AcceptTcpClient())
                                using (var file = File.Create(Path.Combine(dir, arg))) d.GetStream().CopyTo(file);
                                data.Stop();
                                w.WriteLine("226 stored");
                            }
                            else if (cmd == "DELE")
                            {
                                File.Delete(Path.Combine(dir, arg));
                                w.WriteLine("250 deleted");
                            }
                            else w.WriteLine("200 ok");
                        }
                    }
            }) { IsBackground = true }.Start();
            return ((IPEndPoint)control.LocalEndpoint).Port;
        }

        [Fact]
        public void SelectingAMachineListsItsPrograms()
        {
            // A program's .not note file is expected not to be listed as a program.
            Assert.Contains("M01-PART1", Listed());
            Assert.DoesNotContain("M01-PART1.not", Listed());
        }

        [Fact]
        public void LockWritesTheReasonAndUnlockRemovesTheLockFile()
        {
            // The lock file is the program name with .edt in the M01 pot; its first line must
            // parse as a Reason holding the typed text.
            string lockFile = f.Path2("M01", "M01-PART2.edt");
            Select("M01-PART2");
            Answering(() => Click("mnuIsoLock"), Type("réglage machine"));
            Assert.True(File.Exists(lockFile));
            Reason reason;
            Assert.True(Reason.TryToParse(File.ReadAllLines(lockFile)[0], out reason));
            Assert.Equal("réglage machine", reason.Ground);

            Select("M01-PART2");
            Answering(() => Click("mnuIsoUnlock"));
            Assert.False(File.Exists(lockFile));
        }

        [Fact]
        public void CopyIsFiledIntoThePotWithItsNewIdentLine()
        {
            Select("M01-PART1");
            // The typed "PART9" is expected to gain the pot prefix, giving M01-PART9.dnc whose
            // ident line reads (M01-PART9).
            Answering(() => Click("mnuIsoCopy"), Type("PART9"));
            string copy = f.Path2("M01", "M01-PART9.dnc");
            Assert.True(WaitFor(() => File.Exists(copy)), "the server stand-in files the copy from Dncnet_I");
            Assert.Contains("(M01-PART9)", File.ReadAllText(copy));
        }
    
        [Fact]
        public void DeleteMovesToTheTrashAndRecoverFilesItBack()
        {
            string program = f.Path2("M01", "M01-PART3.dnc");
            Select("M01-PART3");
            // Yes confirms the deletion; the trashed file keeps the program name followed by an
            // underscore and a suffix, hence the pattern M01-PART3_*.dnc.
            Answering(() => Click("mnuIsoDelete"), Reply(DialogResult.Yes));
            Assert.True(WaitFor(() => !File.Exists(program)));
            Assert.Single(Directory.GetFiles(f.Path2("DncNet_Trash"), "M01-PART3_*.dnc"));

            Answering(() => Click("mnuIsoRecover"), dialog =>
            {
                var files = (DataGridView)dialog.Controls.Find("dgvFiles", true)[0];
                // The trash row is found by its TrashFile value, whose FileNameWithoutDate leaves
                // that suffix out.
                files.CurrentCell = files.Rows.Cast<DataGridViewRow>().First(r => ((TrashFile)r.Cells["TrashFile"].Value).FileNameWithoutDate == "M01-PART3").Cells[0];
                ((Button)dialog.Controls.Find("btnRecover", true)[0]).PerformClick();
                dialog.Close();
            });
            Assert.True(WaitFor(() => File.Exists(program)), "recovered into Dncnet_I and filed back by the server stand-in");
            Assert.True(WaitFor(() => Listed().Contains("M01-PART3")), "listed again once the server tells of it");
        }

        /// <summary>
        /// Open hands a temporary copy to the editor (EDITEXEPATH, here a script that writes its
        /// arguments) with the keys DncnetEdit reads; the copy marks the program in use.
        /// </summary>
        [Fact]
        public void OpenStartsTheEditorWithTheKeysDncnetEditReads()
        {
            // EditExePath is set on the plugin's internal static PluginParams, so Open launches
            // this script instead of the configured editor; the setting is not put back
            // afterwards.
            string args = Path.Combine(f.Root, "editor-args.txt");
            string editor = Path.Combine(f.Root, "editor.sh");
            File.WriteAllText(editor, "#!/bin/sh\nfor a in \"$@\"; do echo \"$a\"; done > '" + args + "'\n");
            System.Diagnostics.Process.Start("chmod", "+x " + editor).WaitForExit();
            var parameters = typeof(MainClass).Assembly.GetType("DncnetPlugin.Globals").GetProperty("PluginParams", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic).GetValue(null);
            parameters.GetType().GetProperty("EditExePath").SetValue(parameters, editor);

            Select("M01-PART4");
            Answering(() => Click("mnuIsoOpen"));
            Assert.True(WaitFor(() => File.Exists(args) && File.ReadAllText(args).Length > 0));
            // One argument a line, as DncnetEdit receives them: an empty value stays an argument.
            string[] argv = File.ReadAllLines(args);
            // The path is expected with backslashes, under Dncnet_Temp, with the .edt extension in
            // place of the program's own.
            Assert.Equal(f.Plant + "\\Dncnet_Temp\\M01-PART4.edt", argv[0]);
            // -synchro is followed by an empty argument, and -dncInputExt is expected last, with
            // no value line after it.
            Assert.Equal(new[] { "-renumtemplate", "M01", "-synchro", "", "-splitini", f.Plant + "\\M01\\EdtSplit.ini", "-DncNetCall", "true", "-dncInputDir", f.Plant + "\\Dncnet_I", "-dncInputExt" }, argv.Skip(1));
        }
    
        [Fact]
        public void FilterKeepsTheProgramsWhoseNameHoldsTheText()
        {
            var filter = f.Find<TextBox>("tbIsoFiltre");
            // Lower-case "art1" is expected to match M01-PART1 and nothing else, so the filter
            // ignores case.
            filter.Text = "art1";
            Handler("tbIsoFiltre_KeyDown", filter, new KeyEventArgs(Keys.Return));
            Assert.Equal(new[] { "M01-PART1" }, Listed());
            // Clearing the filter and pressing Return again lists the whole pot for the tests that
            // follow.
            filter.Text = string.Empty;
            Handler("tbIsoFiltre_KeyDown", filter, new KeyEventArgs(Keys.Return));
        }

        /// <summary>
        /// Inline note edit (NoteMode 0): Edit marks the note in use (.ndt), closing the edit saves
        /// the text through the server and drops the marker.
        /// </summary>
        [Fact]
        public void NoteEditIsSavedIntoThePotAndReleased()
        {
            string note = f.Path2("M01", "M01-PART2.not");
            Select("M01-PART2");
            var tabs = f.Find<TabControl>("tabCFiles");
            // The note tab is selected first; btnEdit then opens the note for inline editing.
            tabs.SelectedTab = tabs.TabPages["tpNote"];
            f.Find<Button>("btnEdit").PerformClick();
            Assert.True(File.Exists(note + ".ndt"));
            f.Find<RichTextBox>("rtbNote").Text = "Bridage sur cales 40";
            f.Find<Button>("btnCloseEdit").PerformClick();
            // Closing the edit saves through the plant server, so both the saved note and the
            // removed .ndt marker are awaited.
            Assert.True(WaitFor(() => File.Exists(note) && !File.Exists(note + ".ndt")));
            Assert.Equal("Bridage sur cales 40", File.ReadAllText(note));
        }
    
        /// <summary>The historic view counts the loads of each program from its LOG file.</summary>
        [Fact]
        public void HistoricViewShowsTheLoadsFromTheLogFile()
        {
            // The historic view fills cNbreChargement and cUserDernierImport; finally returns to
            // the data view the other tests read.
            f.Find<RadioButton>("rInfoHistoric").Checked = true;
            try
            {
                var row = grid.Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells["cIso"].Value == "M01-PART1");
                // Two loads are expected for M01-PART1 from the sample LOG file, with the last
                // import's user shown beside them.
                Assert.Equal(2, row.Cells["cNbreChargement"].Value);
                Assert.Equal("DUPONT", row.Cells["cUserDernierImport"].Value);
            }
            finally
            {
                f.Find<RadioButton>("rInfoData").Checked = true;
            }
        }
    
        [Fact]
        public void AddUrlFilesAnInternetShortcutAmongTheProgramDocuments()
        {
            Select("M01-PART1");
            Answering(() => Click("urlToolStripMenuItem"), dialog =>
            {
                // The two text boxes are taken in control order: first the shortcut's name, then
                // its address.
                var boxes = dialog.Controls.OfType<TextBox>().ToArray();
                boxes[0].Text = "fournisseur";
                boxes[1].Text = "http://127.0.0.1/outils";
                ((Button)dialog.AcceptButton).PerformClick();
            });
            string url = f.Path2("M01", "DOC", "M01-PART1_fournisseur.url");
            Assert.True(WaitFor(() => File.Exists(url)));
            Assert.Contains("URL=http://127.0.0.1/outils", File.ReadAllText(url));
            // The documents list shows the name without the program prefix, fournisseur.url, while
            // the file on disk is M01-PART1_fournisseur.url.
            Assert.Contains(f.Find<ListView>("lvDoc").Items.Cast<ListViewItem>(), i => i.Text == "fournisseur.url");
        }
    
        /// <summary>New folder: the server makes the archive folder with its DOC and IMG folders.</summary>
        [Fact]
        public void NewFolderIsMadeByTheServerWithItsDocAndImgFolders()
        {
            Answering(() => Click("mnuNewDir"), dialog =>
            {
                // The folder name is typed into txtDirName and btnOk confirms; the server makes
                // ARCH2025 with DOC and IMG inside.
                dialog.Controls.Find("txtDirName", true).OfType<TextBox>().First().Text = "ARCH2025";
                dialog.Controls.Find("btnOk", true).OfType<Button>().First().PerformClick();
            });
            Assert.True(Directory.Exists(f.Path2("M01", "ARCH2025", "DOC")));
            Assert.True(Directory.Exists(f.Path2("M01", "ARCH2025", "IMG")));
        }
    
        /// <summary>Search in pot lists, in place of the pot, the programs holding the text.</summary>
        [Fact]
        public void SearchInPotListsTheProgramsHoldingTheText()
        {
            Click("mnuSearch");
            // Click returns with the search form already open, so it is found among the open forms
            // rather than answered as a modal dialog.
            Form search = Application.OpenForms.OfType<FormSearchInPot>().Single();
            try
            {
                search.Controls.Find("tbTxtToSearch", true).OfType<TextBox>().First().Text = "M8";
                search.Controls.Find("btnSearch", true).OfType<Button>().First().PerformClick();
                // Only M01-PART2 holds "M8" in the sample pot, so the grid is expected to drop to
                // one row.
                Assert.True(WaitFor(() => grid.Rows.Count == 1));
                Assert.Equal("M01-PART2", grid.Rows[0].Cells["cIso"].Value);
            }
            finally
            {
                // Closing the form is expected to list the pot again; DoEvents lets the close be
                // handled first.
                search.Close();
                Application.DoEvents();
            }
            Assert.True(WaitFor(() => grid.Rows.Count > 1), "closing the search lists the pot again");
        }
    
        /// <summary>A whole-word search finds a program whose line holds the word after a longer word that begins with it.</summary>
        [Fact]
        public void WholeWordSearchFindsTheWordAfterALongerOne()
        {
            // The line "N10 M30 M3" puts M30, which starts with M3, before M3 itself, so the
            // whole-word search must go past the first partial match to find the program.
            File.WriteAllText(f.Path2("M01", "M01-WORDS.dnc"), "%\r\n(M01-WORDS)\r\nN10 M30 M3\r\n%\r\n");
            // The file was written outside the plugin; REFRESH_F5 makes the plugin read the pot
            // again, so the search can find it.
            f.Pm.MainEventOccurs(syreTix.VIcamNetPlugin.REFRESH_F5);
            Click("mnuSearch");
            Form search = Application.OpenForms.OfType<FormSearchInPot>().Single();
            try
            {
                search.Controls.Find("rbInProg", true).OfType<RadioButton>().First().Checked = true;
                search.Controls.Find("cbWholeWord", true).OfType<CheckBox>().First().Checked = true;
                search.Controls.Find("tbTxtToSearch", true).OfType<TextBox>().First().Text = "M3";
                search.Controls.Find("btnSearch", true).OfType<Button>().First().PerformClick();
                Assert.True(WaitFor(() => !Listed().Contains("M01-PART2")), "the search lists its results in place of the pot");
                Assert.Contains("M01-WORDS", Listed());
            }
            finally
            {
                search.Controls.Find("cbWholeWord", true).OfType<CheckBox>().First().Checked = false;
                search.Close();
                Application.DoEvents();
            }
        }

        /// <summary>F5 from the host rereads the pot: a program filed meanwhile is listed.</summary>
        [Fact]
        public void RefreshFromTheHostListsANewProgram()
        {
            // Written straight into the pot on disk; REFRESH_F5 from the host is what makes it
            // appear in the list.
            File.WriteAllText(f.Path2("M01", "M01-PART5.dnc"), "%\r\n(M01-PART5)\r\n%\r\n");
            f.Pm.MainEventOccurs(syreTix.VIcamNetPlugin.REFRESH_F5);
            Assert.Contains("M01-PART5", Listed());
        }
    
        /// <summary>A gzip-compressed program is shown as the listing of its entry: the name, date and size its header and data hold.</summary>
        [Fact]
        public void AGzipProgramIsShownAsTheListingOfItsEntry()
        {
            // The time is stored in UTC in the gzip header and compared as local time, so the
            // check holds in any time zone.
            var time = new System.DateTime(2025, 12, 1, 10, 15, 0, System.DateTimeKind.Utc);
            // Ionic.Zlib writes FileName and LastModified into the gzip header; the 12 bytes are
            // the whole text: 1 + 2 + 4 + 2 + 1 + 2 for %, CRLF, G0X1, CRLF, %, CRLF.
            using (var file = File.Create(f.Path2("M01", "M01-GZ.dnc")))
            using (var gz = new Ionic.Zlib.GZipStream(file, Ionic.Zlib.CompressionMode.Compress) { FileName = "PART.ISO", LastModified = time })
                gz.Write(System.Text.Encoding.ASCII.GetBytes("%\r\nG0X1\r\n%\r\n"), 0, 12);
            f.Pm.MainEventOccurs(syreTix.VIcamNetPlugin.REFRESH_F5);
            Select("M01-GZ");
            // The listing is expected as date and time, spaces, the uncompressed size 12, two
            // spaces and the entry name PART.ISO.
            Assert.Matches(time.ToLocalTime().ToString("yyyy-MM-dd HH:mm:ss") + @"\s+12  PART\.ISO", f.Find<RichTextBox>("rtbFile").Text);
        }

        /// <summary>Duplicate takes the note, images and documents along under the new name.</summary>
        [Fact]
        public void DuplicateCopiesTheProgramWithItsNoteImagesAndDocuments()
        {
            Select("M01-PART1");
            // Attachments follow the <program>_<name> naming in IMG and DOC, so each is expected
            // again under the M01-PART7 prefix.
            Answering(() => Click("mnuIsoDuplicate"), Type("PART7"), Reply(DialogResult.Yes));
            Assert.True(WaitFor(() => File.Exists(f.Path2("M01", "M01-PART7.dnc"))));
            Assert.Contains("(M01-PART7)", File.ReadAllText(f.Path2("M01", "M01-PART7.dnc")));
            Assert.True(File.Exists(f.Path2("M01", "M01-PART7.not")));
            Assert.True(File.Exists(f.Path2("M01", "IMG", "M01-PART7_photo.png")));
            Assert.True(File.Exists(f.Path2("M01", "DOC", "M01-PART7_gamme.pdf")));
        }

        /// <summary>Folder tree: the node of an archive folder bears its own name; remove folder has the server remove it.</summary>
        [Fact]
        public void RemoveFolderRemovesTheArchiveFolderOfTheTreeNode()
        {
            // The archive folder is made directly on disk with a DOC subfolder, as the server
            // makes such folders.
            Directory.CreateDirectory(f.Path2("M01", "ARCH2", "DOC"));
            // OnClick on PboChangeIsoView toggles the folder tree; this test leaves it open, which
            // the JOB folder test checks before opening it again.
            Call(f.Find<Control>("PboChangeIsoView"), "OnClick", System.EventArgs.Empty);
            var tree = f.Find<TreeView>("trvDirTree");
            // The node is looked up by key; the assert checks that its text is the folder's own
            // name too.
            tree.SelectedNode = tree.Nodes[0].Nodes["ARCH2"];
            Assert.Equal("ARCH2", tree.SelectedNode?.Text);
            Answering(() => Click("mnuRemoveDir"), Reply(DialogResult.Yes));
            Assert.True(WaitFor(() => !Directory.Exists(f.Path2("M01", "ARCH2"))));
        }

        /// <summary>NC send to a NET1 machine writes the request file (machine line [46]) into NET\&lt;machine&gt;.</summary>
        [Fact]
        public void NcSendWritesTheNet1RequestFile()
        {
            Select("M01-PART1");
            Answering(() => Click("mnuIsoNCSend"));
            // The request file is expected in NET\M01 and to hold the program name without the
            // M01- prefix.
            Assert.Equal("PART1", File.ReadAllText(f.Path2("NET", "M01", "DNCNET.REQ")).Trim());
        }

        /// <summary>Add link files a shortcut to the chosen file among the program's documents.</summary>
        [Fact]
        public void AddLinkFilesAShortcutToTheChosenFile()
        {
            string target = Path.Combine(f.Root, "plan.txt");
            File.WriteAllText(target, "plan");
            Select("M01-PART1");
            Answering(() => Click("mnuDocAddLink"), Choose(target));
            string link = f.Path2("M01", "DOC", "M01-PART1_plan.txt.lnk");
            Assert.True(WaitFor(() => File.Exists(link)));
            // The shortcut is read back through the Windows Script Host COM object to compare its
            // target with the chosen file.
            Assert.Equal(target, ((IWshRuntimeLibrary.IWshShortcut)new IWshRuntimeLibrary.WshShell().CreateShortcut(link)).TargetPath);
        }

        /// <summary>New sheet copies the template ISODOCTEMPLATE of the server's TEMPLATES among the program's documents.</summary>
        [Fact]
        public void NewSheetCopiesTheServerTemplate()
        {
            Select("M01-PART1");
            Answering(() => Click("mnuDocNewSheet"), Type("parcours"));
            // The typed sheet name becomes M01-PART1_parcours.xlsx in the pot's DOC folder.
            Assert.True(WaitFor(() => File.Exists(f.Path2("M01", "DOC", "M01-PART1_parcours.xlsx"))));
        }

        /// <summary>
        /// The errors list holds the files of Dncnet_E; deleting two asks with msg_3 and the form
        /// reloads the list.
        /// </summary>
        [Fact]
        public void DeletingTwoErrorFilesAsksOnceAndEmptiesTheList()
        {
            // Two files are put in Dncnet_E; REFRESH_F5 makes the error list pick them up.
            foreach (string name in new[] { "M01-ERR1_251201_101500.dnc", "M01-ERR2_251201_101600.dnc" })
                File.WriteAllText(f.Path2("Dncnet_E", name), "%\r\n");
            f.Pm.MainEventOccurs(syreTix.VIcamNetPlugin.REFRESH_F5);
            var errors = f.Find<ListBox>("lbError");
            Assert.Equal(2, errors.Items.Count);
            string question = null;
            System.Exception error = null;
            // The outer answer acts on the error form the double-click opens; inside it, a second
            // OnDialog excludes that form so it reaches the confirmation box that btnDelete opens
            // on top.
            OnDialog(dialog =>
            {
                var files = (DataGridView)dialog.Controls.Find("dgvFiles", true)[0];
                files.SelectAll();
                OnDialog(box => { question = Field<string>(box, "msgbox_text"); box.DialogResult = DialogResult.Yes; }, dialog);
                // An exception from the delete is kept in error, since inside OnDialog it would
                // only be printed; the test then requires it to be null.
                try { ((Button)dialog.Controls.Find("btnDelete", true)[0]).PerformClick(); }
                catch (System.Exception ex) { error = ex; }
                dialog.Close();
            });
            Call(errors, "OnDoubleClick", System.EventArgs.Empty);
            Assert.Null(error);
            // The question must name the second file and must not show the raw @msg_3 key.
            Assert.Contains("M01-ERR2", question);
            Assert.DoesNotContain("@msg_3", question);
            Assert.Empty(Directory.GetFiles(f.Path2("Dncnet_E")));
        }

        /// <summary>A program filed by the plant server is reported in the message pane in the user's language.</summary>
        [Fact]
        public void AProgramFiledByTheServerIsReported()
        {
            // A file put in Dncnet_I is expected to be filed by the plant server process, which
            // then tells the plugin.
            File.WriteAllText(f.Path2("Dncnet_I", "M01-PART6.dnc"), "%\r\n(M01-PART6)\r\n%\r\n");
            var pane = Field<ListView>(f.Find<CtlMessages>("ctlMsgSrv1"), "lvMessages");
            System.Func<string[]> lines = () => pane.Items.Cast<ListViewItem>().Select(i => i.Text).ToArray();
            Assert.True(WaitFor(() => lines().Any(l => l.Contains("M01-PART6"))));
            // The French word reçu shows the message is in the user's language, the plugin having
            // been loaded with language F.
            Assert.Contains(lines(), l => l.Contains("M01-PART6") && l.Contains("reçu"));
        }

        /// <summary>Open on a document hands its temporary copy to the desktop (xdg-open), with '/'.</summary>
        [Fact]
        public void OpenDocumentHandsItsCopyToTheDesktop()
        {
            string args = Path.Combine(f.Root, "xdg-args.txt"), dir = Path.Combine(f.Root, "xdg");
            Directory.CreateDirectory(dir);
            // A script named xdg-open, placed first in PATH, runs instead of the desktop opener
            // and appends its arguments to the file.
            File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh\necho \"$@\" >> '" + args + "'\n");
            System.Diagnostics.Process.Start("chmod", "+x " + Path.Combine(dir, "xdg-open")).WaitForExit();
            string path = System.Environment.GetEnvironmentVariable("PATH");
            // PATH is changed for the whole test process and restored in finally, so later tests
            // find the usual opener.
            System.Environment.SetEnvironmentVariable("PATH", dir + ":" + path);
            try
            {
                Select("M01-PART1");
                var docs = f.Find<ListView>("lvDoc");
                docs.Items.Cast<ListViewItem>().First(i => i.Text == "gamme.pdf").Selected = true;
                Answering(() => Call(docs, "OnDoubleClick", System.EventArgs.Empty));
                Assert.True(WaitFor(() => File.Exists(args)));
                // The copy is expected under Dncnet_Temp with '/' separators, named with the pot
                // prefix: M01-PART1_gamme.pdf.
                Assert.Equal(f.Plant + "/Dncnet_Temp/M01-PART1_gamme.pdf", File.ReadAllText(args).Trim());
            }
            finally { System.Environment.SetEnvironmentVariable("PATH", path); }
        }

        /// <summary>
        /// The JOB folder takes the NC's programs from its FTP listing (CRLF lines) as &lt;pot&gt;-&lt;number&gt;;
        /// they can then be exported, exported as an assembly, imported over and sent back to the NC.
        /// </summary>
        [Fact]
        public void JobFolderFetchesTheNcProgramsUnderTheirNames()
        {
            var seen = new System.Collections.Generic.List<string>();
            string nc = Path.Combine(f.Root, "nc");
            Directory.CreateDirectory(nc);
            // Two NC programs, O1001 and O1002, are served by NcFtp from the nc folder.
            File.WriteAllText(Path.Combine(nc, "O1001"), "%\r\nO1001\r\n%\r\n");
            File.WriteAllText(Path.Combine(nc, "O1002"), "%\r\nO1002\r\n%\r\n");
            Directory.CreateDirectory(f.Path2("M01", "JOB"));
            var parameters = typeof(MainClass).Assembly.GetType("DncnetPlugin.Globals").GetProperty("PluginParams", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic).GetValue(null);
            // fJobFtpUri gets the NcFtp port and the path /O; the {0} is left for the plugin to
            // fill.
            parameters.GetType().GetField("fJobFtpUri", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(parameters, "ftp://{0}:" + NcFtp(nc, seen) + "/O");
            try
            {
                Select("M01-PART1");
                // The folder tree, opened anew so that it holds JOB (and closed after, as the other tests expect).
                if (!f.Find<SplitContainer>("spcFilesIsoList").Panel1Collapsed) Call(f.Find<Control>("PboChangeIsoView"), "OnClick", System.EventArgs.Empty);
                Call(f.Find<Control>("PboChangeIsoView"), "OnClick", System.EventArgs.Empty);
                var tree = f.Find<TreeView>("trvDirTree");
                // Selecting the JOB node starts the fetch, confirmed with Yes; files arrive as
                // <pot>-<number>, so O1001 becomes M01-1001.dnc.
                Answering(() => tree.SelectedNode = tree.Nodes[0].Nodes["JOB"], Reply(DialogResult.Yes));
                Assert.Equal(new[] { "M01-1001.dnc", "M01-1002.dnc" }, Directory.GetFiles(f.Path2("M01", "JOB")).Select(Path.GetFileName).OrderBy(s => s));
                Assert.Equal(new[] { "M01-1001", "M01-1002" }, Listed());

                string export = Path.Combine(f.Root, "export");
                Directory.CreateDirectory(export);
                grid.SelectAll();
                // The first answer sets the plugin's FolderBrowserDialog path to the export folder
                // and returns OK; the second answer clicks OK on the dialog that follows.
                Answering(() => Click("mnuDirTreeExport"), dialog => { Field<FolderBrowserDialog>(f.Plugin.Instance.MainUserControl, "folderBrowserDlg").SelectedPath = export; dialog.DialogResult = DialogResult.OK; }, Reply(DialogResult.OK));
                Assert.Equal(new[] { "M01-1001.dnc", "M01-1002.dnc" }, Directory.GetFiles(export).Select(Path.GetFileName).OrderBy(s => s));

                grid.SelectAll();
                // Export as an assembly merges the selected programs into one file, filed into
                // Dncnet_A as JobExport.
                Answering(() => Click("mnuDirTreeExportAssembly"), Reply(DialogResult.OK));
                string assembly = f.Path2("Dncnet_A", "JobExport");
                Assert.True(WaitFor(() => File.Exists(assembly)), "the server stand-in files JobExport from Dncnet_I");
                string merged = File.ReadAllText(assembly);
                // Exactly two % are expected: the first program's opening mark and the last one's
                // closing mark, so the marks between programs are dropped in the merge.
                Assert.True(merged.StartsWith("%\r\nO1001\r\n") && merged.EndsWith("O1002\r\n%\r\n") && merged.Count(c => c == '%') == 2, merged);
                // Deleted so the assembly does not stay in Dncnet_A for other tests.
                File.Delete(assembly);

                string changed = Path.Combine(f.Root, "O1001.nc");
                File.WriteAllText(changed, "%\r\nO1001\r\nG0X1\r\n%\r\n");
                Select("M01-1001");
                // The changed O1001.nc is chosen in the file dialog, and Yes confirms importing it
                // over M01-1001.
                Answering(() => Click("mnuDirTreeImport"), Choose(changed), Reply(DialogResult.Yes));
                Assert.True(WaitFor(() => File.ReadAllText(f.Path2("M01", "JOB", "M01-1001.dnc")).Contains("G0X1")));

                Select("M01-1001");
                // Sending back is expected to delete O1001 on the NC and store it again, as the
                // DELE and STOR lines in seen show; the NC copy then holds G0X1.
                Answering(() => Click("mnuDirTreeSendToNc"), Reply(DialogResult.Yes), Reply(DialogResult.OK));
                Assert.Contains("DELE O1001", seen);
                Assert.Contains("STOR O1001", seen);
                Assert.DoesNotContain("", seen); // a stray "\r" before the CRLF would read as an empty line
                Assert.Contains("G0X1", File.ReadAllText(Path.Combine(nc, "O1001")));
            }
            finally
            {
                // The tree is toggled closed and JOB removed, since the pot is shared with the
                // other tests.
                Call(f.Find<Control>("PboChangeIsoView"), "OnClick", System.EventArgs.Empty);
                Directory.Delete(f.Path2("M01", "JOB"), true);
            }
        }

        /// <summary>
        /// NC receive with EIP600: WinUniCom (here a script that records its argument and plays the NC) gets
        /// whole paths, and the program it receives is filed by the plant server under the ident asked.
        /// NC send with UNIV of that program: it goes to the NC over TCP, then through WinUniCom without its ident line.
        /// </summary>
        [Fact]
        public void Eip600ReceiveFilesTheProgramWinUniComReceivedAndUnivSendEndsSent()
        {
            // exe lies under the plant's WinUnicom folder, where the plugin looks for the
            // communication program.
            string args = Path.Combine(f.Root, "winunicom-args.txt"), sent = Path.Combine(f.Root, "winunicom-sent.txt"), exe = f.Path2("WinUnicom", "WinUnicomCallFromiCAMNet.exe");
            Directory.CreateDirectory(f.Path2("WinUnicom"));
            System.Diagnostics.Process.Start("ln", "-s WinUnicom " + f.Path2("Winunicom")).WaitForExit(); // the code spells it both ways
            File.WriteAllText(f.Path2("WinUnicom", "EIP600.dat"), "");
            // The script plays the communication program: its one argument holds fields separated
            // by _NEXTARG_, and f prints field n with '\' turned into '/'. A convert call copies
            // field 4's file to sent; any other call writes a program into field 4's file. Every
            // call writes RESULT=0 and the argument into field 2's file.
            File.WriteAllText(exe, @"#!/bin/sh
printf '%s' ""$1"" > '" + args + @"'
f() { printf '%s' ""$1"" | awk -F_NEXTARG_ ""{print \$$2}"" | tr '\\' /; }
case ""$1"" in convert*) cp ""$(f ""$1"" 4)"" '" + sent + @"';; *) printf '%%\r\nG0X0\r\n' > ""$(f ""$1"" 4)"";; esac
printf 'RESULT=0\r\n%s\r\n' ""$1"" > ""$(f ""$1"" 2)""
");
            System.Diagnostics.Process.Start("chmod", "+x " + exe).WaitForExit();
            // For the receive, M01's parameter 5 is emptied, 7 set to EIP600 and 8 to COM1; As
            // puts them back afterwards.
            As("M01", () =>
            {
                Select("M01-PART1");
                // The receive handler is called directly; PART8 is the ident asked for, so the
                // received program is expected as M01-PART8.dnc.
                Answering(() => Handler("mnuIsoNCReceive_Click", null, System.EventArgs.Empty), Type("PART8"), Reply(DialogResult.OK));
            }, 5, "", 7, "EIP600", 8, "COM1");
            // The argument is expected to carry whole Windows paths, here the result file under
            // Winunicom\Temp.
            Assert.Contains(f.Plant + "\\Winunicom\\Temp\\WinUnicomCallFromiCAMNetExeResult.txt", File.ReadAllText(args));
            string program = f.Path2("M01", "M01-PART8.dnc");
            Assert.True(WaitFor(() => File.Exists(program)));
            // The expected first line is the ident (M01-PART8), not the % line the script wrote.
            Assert.Equal("(M01-PART8)", File.ReadLines(program).First());

            // A loopback listener plays the NC; the task accepts one connection and reads until
            // the sender closes, so received.Result waits for the whole transfer.
            var nc = new TcpListener(IPAddress.Loopback, 0);
            nc.Start();
            var received = System.Threading.Tasks.Task.Run(() => { using (var c = nc.AcceptTcpClient()) return new StreamReader(c.GetStream()).ReadToEnd(); });
            string end = null;
            As("M01", () =>
            {
                Select("M01-PART8");
                Answering(() => Click("mnuIsoNCSend"), Reply(DialogResult.OK), box => { end = Field<string>(box, "msgbox_text"); box.DialogResult = DialogResult.OK; });
            }, 2, ((IPEndPoint)nc.LocalEndpoint).Port.ToString(), 7, "UNIV", 8, "COM1");
            nc.Stop();
            Assert.Contains("G0X0", received.Result);
            // end holds the final message box text, read from its private msgbox_text field.
            Assert.StartsWith("Transmission réussie pour M01-PART8", end);
            // The file handed to the convert call has no ident line: only the % line and G0X0
            // remain.
            Assert.Equal("%\r\nG0X0\r\n", File.ReadAllText(sent));
        }

        /// <summary>NC send with EIP600 of a program in units sends the unit asked: unit 1, not unit 12 written before it.</summary>
        [Fact]
        public void Eip600SendOfAUnitSendsThatUnit()
        {
            string sent = Path.Combine(f.Root, "winunicom-unit.txt");
            Directory.CreateDirectory(f.Path2("WinUnicom"));
            System.Diagnostics.Process.Start("ln", "-s WinUnicom " + f.Path2("Winunicom")).WaitForExit();
            File.WriteAllText(f.Path2("WinUnicom", "EIP600.dat"), "");
            File.WriteAllText(f.Path2("WinUnicom", "WinUnicomCallFromiCAMNet.exe"), @"#!/bin/sh
f() { printf '%s' ""$1"" | awk -F_NEXTARG_ ""{print \$$2}"" | tr '\\' /; }
cp ""$(f ""$1"" 4)"" '" + sent + @"'
printf 'RESULT=0\r\n%s\r\n' ""$1"" > ""$(f ""$1"" 2)""
");
            System.Diagnostics.Process.Start("chmod", "+x " + f.Path2("WinUnicom", "WinUnicomCallFromiCAMNet.exe")).WaitForExit();
            // Unit 12 comes first, then unit 1, each opened by a %%% line, so picking unit 1 must
            // skip the earlier unit whose name starts the same way.
            File.WriteAllText(f.Path2("M01", "M01-UNITS.dnc"), "%%%(UNIT12)\r\nG0X12\r\n%%%(UNIT1)\r\nG0X1\r\n");
            As("M01", () =>
            {
                Select("M01-UNITS");
                // Two prompts are answered, "1" and then "-1", each followed by OK.
                Answering(() => Click("mnuIsoNCSend"), Type("1"), Reply(DialogResult.OK), Type("-1"), Reply(DialogResult.OK));
            }, 7, "EIP600", 8, "COM1");
            // Only unit 1 is expected to be sent, with ';' before its %%% line.
            Assert.Equal(";%%%(UNIT1)\r\nG0X1\r\n", File.ReadAllText(sent));
        }

        /// <summary>Import through AGIENET1 files the job as a zip holding the .JOB, the .JOR and the files its CRLF .JOR uses.</summary>
        [Fact]
        public void AgienetImportZipsTheJobWithTheFilesItUses()
        {
            string agie = Path.Combine(f.Root, "agie");
            Directory.CreateDirectory(agie);
            // The .JOR lines end with CRLF; its IMPORT line names P1.ISO, and the zip is expected
            // to hold P1.ISR too, which shares that base name.
            File.WriteAllText(Path.Combine(agie, "J1.JOR"), ".LONGNAME BRIDE;\r\nAGIE.USING_1 IMPORT COUNT_1 P1.ISO;\r\n");
            foreach (string name in new[] { "J1.JOB", "P1.ISO", "P1.ISR" })
                File.WriteAllText(Path.Combine(agie, name), name);
            // Parameter 7 selects AGIENET1 and parameter 8 the folder the import reads from.
            As("M01", () =>
            {
                Select("M01-PART1");
                Answering(() => Click("mnuIsoImport"), dialog =>
                {
                    // OnRowEnter on row 0 picks the first listed file; the inner answer, excluding
                    // the chooser form, confirms the next box with Yes.
                    Call(dialog.Controls.Find("dgvFilesToChoose", true)[0], "OnRowEnter", new DataGridViewCellEventArgs(0, 0));
                    OnDialog(box => box.DialogResult = DialogResult.Yes, dialog);
                    ((Button)dialog.Controls.Find("btnOk", true)[0]).PerformClick();
                });
            }, 7, "AGIENET1", 8, agie);
            // The zip is named from the .LONGNAME line, BRIDE, with the pot prefix and .zip.dnc.
            string zip = f.Path2("M01", "M01-BRIDE.zip.dnc");
            Assert.True(WaitFor(() => File.Exists(zip)));
            using (var entries = System.IO.Compression.ZipFile.OpenRead(zip))
                Assert.Equal(new[] { "J1.JOB", "J1.JOR", "P1.ISO", "P1.ISR" }, entries.Entries.Select(e => e.FullName).OrderBy(s => s));
        }

        /// <summary>Export of an AGIESBR1 multi-program file (CRLF) into an AGIENET1 machine writes one program each into its folder.</summary>
        [Fact]
        public void Agiesbr1ExportSplitsTheFileIntoOneProgramEach()
        {
            string agie = Path.Combine(f.Root, "agienet");
            Directory.CreateDirectory(agie);
            // The line after % names the output files A.ISO and B.ISO in order;
            // DNCNET_NEXT_FILE_AGIESBR1 separates the two programs.
            File.WriteAllText(f.Path2("M01", "M01-MULTI.dnc"), "%\r\nA.ISO B.ISO\r\nG0X1\r\nM30\r\n" + MainInterface.DNCNET_NEXT_FILE_AGIESBR1 + "\r\nG0X2\r\nM30\r\n");
            // M01 is the AGIESBR1 source and M02 the AGIENET1 target, whose parameter 8 is the
            // export folder; the inner As runs inside the outer, so both settings hold during the
            // export.
            As("M02", () => As("M01", () =>
            {
                Select("M01-MULTI");
                Answering(() => Click("mnuIsoExport"), dialog => ((Button)dialog.Controls.Find("btnSelect", true)[0]).PerformClick(), Reply(DialogResult.Yes));
            }, 7, "AGIESBR1"), 7, "AGIENET1", 8, agie);
            // The first program is expected without a trailing CRLF, while the last keeps the one
            // it ends with.
            Assert.Equal("G0X1\r\nM30", File.ReadAllText(Path.Combine(agie, "A.ISO")));
            Assert.Equal("G0X2\r\nM30\r\n", File.ReadAllText(Path.Combine(agie, "B.ISO")));
        }

        /// <summary>TbDeco New (offered when the pot's model DOC\&lt;pot&gt;-TBDECOMODEL.PART exists) asks the piece name and files the piece made from the model.</summary>
        [Fact]
        public void TbDecoNewAsksThePieceNameAndMakesItFromTheModel()
        {
            // The model in DOC makes TbDeco New available; setting index 73 to "2" relies on the
            // padding As adds.
            File.WriteAllText(f.Path2("M01", "DOC", "M01-TBDECOMODEL.PART"), "modele");
            As("M01", () =>
            {
                Select("M01-PART1");
                Answering(() => Handler("mnuDocTbDecoNew_Click", null, System.EventArgs.Empty), Type("bride"), Reply(DialogResult.Yes));
            }, 73, "2");
            // The typed "bride" is expected in capitals, giving M01-BRIDE_BRIDE.PART with the
            // model's content.
            string piece = f.Path2("M01", "DOC", "M01-BRIDE_BRIDE.PART");
            Assert.True(WaitFor(() => File.Exists(piece)));
            Assert.Equal("modele", File.ReadAllText(piece));
        }

        /// <summary>Files dropped on the documents tab are filed by the server among the program's documents; the progress window closes.</summary>
        [Fact]
        public void FilesDroppedOnTheDocumentsTabAreFiled()
        {
            string plan = Path.Combine(f.Root, "montage.pdf");
            File.WriteAllText(plan, "%PDF");
            Select("M01-PART1");
            // A FileDrop DataObject holding one path is what a file dragged onto the tab carries
            // to OnDragDrop.
            var data = new DataObject(DataFormats.FileDrop, new[] { plan });
            Call(f.Find<TabPage>("tpDoc"), "OnDragDrop", new DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy));
            Assert.True(WaitFor(() => File.Exists(f.Path2("M01", "DOC", "M01-PART1_montage.pdf"))));
            // The plugin's progress dialog object sits in prgDlgDocImg; its form field turning
            // null shows the window has closed.
            Assert.True(WaitFor(() => Field<Form>(Field<object>(f.Plugin.Instance.MainUserControl, "prgDlgDocImg"), "form") == null));
        }
    }
}
