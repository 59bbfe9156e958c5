/*
 * Lets the user view and change one logged period: its code and cause, its end date, a split into
 * two parts, and its article. Instance keeps one shared window, and Load or Instance runs Init to
 * fill it from the period. Radio buttons built from the server's state list set newCode and
 * newCause, which the validate buttons write through Globals.DbManager before refreshing the
 * designer and closing. The split bar and the time picker update each other, and the two flags
 * dateSepSplitterChange and dateSepPickerChange stop each update from echoing back.
 */
using System.Drawing;
using System;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using brideRia;
using syreTix;

/// <summary>
/// form pour la modification d'un état dans le calcul TRS.
/// </summary>
namespace GarbeNex
{
    /// <summary>
    /// One window is shared through the static aForm. Instance creates it and Dispose clears it, so
    /// after disposal a fresh window is built.
    /// </summary>
    public class FormModifState : System.Windows.Forms.Form
    {
        #region public methods
        /// <returns>
        /// l'instance unique de la form avec les paramètres donnés.
        /// </returns> 
        public static FormModifState Instance(PeriodLog aPeriodLog, MdeDesigner aMdeDesigner)
        {
            // The first call builds the form. Later calls reuse the same window for the new period
            // and designer.
            if (aForm == null)
            {
                aForm = new FormModifState(aPeriodLog, aMdeDesigner);
            }
            else
            {
                // Both fields are replaced before Init because Init reads everything from them.
                // Load runs only before the window is first shown, so a reused instance must have
                // Init called here.
                aForm.periodLog = aPeriodLog;
                aForm.mdeDesigner = aMdeDesigner;
                aForm.Init();
            }
            return aForm;
        }
        #endregion

        #region private methods & fields
        /// <summary>
        /// contructeur de la form
        /// </summary>
        public FormModifState(PeriodLog aPeriodLog, MdeDesigner aMdeDesigner)
        {
            // InitializeComponent must come first, because the fields below are used only once the
            // controls exist. The constructor does not call Init; the Load handler does, after
            // applying translations.
            this.InitializeComponent();
            this.closing = false;
            this.periodLog = aPeriodLog;
            this.mdeDesigner = aMdeDesigner;
        }

        /// <summary>
        /// applique les traductions
        /// </summary>
        private void FormModifState_Load(object sender, System.EventArgs e)
        {
            // Translations are applied before Init, so the data values that Init writes into these
            // labels are set after the translated texts.
            Globals.SetContainerLanguage(this, new string[] { "lDateNewArticleValue", "dtpDateSep", "lDateSep", "lPart1", "lPart2", "lDateNewLogValue", "lNewLog", "dtpEnd", "lDureeCalcValue", "lCycleValue", "lTotalPcesValue", "lPiecesValue", "lArticleValue", "lDureeValue", "lToValue", "lFromValue" });
            this.Init();
        }

        /// <summary>
        /// Initialise la form et la remplit avec les valeurs venant du log.
        /// </summary>
        private void Init()
        {
            // This flag keeps dtpDateSep_ValueChanged from moving the splitter while Init sets the
            // controls. It is cleared once the controls are filled.
            this.dateSepSplitterChange = true;
            // Cleared so that the SetValuesSplitter call later in Init writes the picker and sets
            // oldDateSep.
            this.dateSepPickerChange = false;
            // timeSplitRatio is in seconds per pixel of the split bar, from the period length over
            // the combined width of both panels. It is recomputed on every Init, since the form is
            // reused for other periods.
            this.timeSplitTotal = this.scSeparateLog.Panel1.Width + this.scSeparateLog.Panel2.Width;
            // For example, a 3600 s period over panels of 470 + 502 = 972 px gives about 3.70 s
            // per pixel.
            this.timeSplitRatio = (double)this.periodLog.Secondes / (double) this.timeSplitTotal;
            this.Opacity = 1;
            // Assigning the trackbar raises trackTransp_ValueChanged, which stores the same value
            // back. The stored percentage must lie within the trackbar's range of 0 to 100.
            this.trackTransp.Value = Globals.PluginParams.MdeChangeOpacity;
            // The working code and cause start as the period's own values. btnValidNewLog compares
            // against them to detect that nothing changed.
            this.newCode = this.periodLog.Code;
            this.newCause = this.periodLog.CauseBadPces;
            // The label is looked up on the server from the period's code and cause, and both
            // detail labels start with it.
            this.newCauseLibelle = MenuCode.GetLibelle(this.mdeDesigner.Serveur, this.periodLog.Code, this.periodLog.CauseBadPces);
            this.lPart1Detail.Text = this.newCauseLibelle;
            this.lPart2Detail.Text = this.newCauseLibelle;
            SetColors(this.lColor, this.periodLog.Couleur);
            // The colour box shows three lines: machine name, code with its server text, and cause
            // label.
            this.lColor.Text = this.periodLog.MachineName + "\r\n"
                + this.periodLog.Code + " : " + this.mdeDesigner.Serveur.SrvParams.GetCodeMde(this.periodLog.Code)
                + "\r\n" + this.newCauseLibelle;
            this.lFromValue.Text = this.periodLog.DateStart.ToString();
            this.lToValue.Text = this.periodLog.DateStop.ToString();
            // The length is shown in minutes with one decimal, so 5400 s gives "90.0 min".
            this.lDureeValue.Text = ((float)this.periodLog.Secondes / 60.0f).ToString("0.0 min");
            this.lArticleValue.Text = this.periodLog.Article;
            // Piece count, cycle time and computed duration are shown only for code 1. For
            // example, 120 pieces at a 30 s cycle give "60.0 min".
            if (this.periodLog.Code == 1)
            {
                this.lPiecesValue.Text = this.periodLog.GoodPces.ToString();
                this.lTotalPcesValue.Text = this.periodLog.Res3;
                this.lCycleValue.Text = this.periodLog.CycleTime.ToString("0 sec");
                this.lDureeCalcValue.Text = (this.periodLog.GoodPces * this.periodLog.CycleTime / 60.0).ToString("0.0 min");
                this.lPieces.Enabled = this.lTotalPces.Enabled = this.lCycle.Enabled = this.lDureeCalc.Enabled = true;
            }
            else
            {
                // The chained assignment clears all four value labels, and the next line greys out
                // their captions.
                this.lPiecesValue.Text = this.lTotalPcesValue.Text = this.lCycleValue.Text = this.lDureeCalcValue.Text = "";
                this.lPieces.Enabled = this.lTotalPces.Enabled = this.lCycle.Enabled = this.lDureeCalc.Enabled = false;
            }
            // The end picker starts at the period's stop, so btnValidNewLog stays on the
            // single-period path until a later end is chosen.
            this.dtpEnd.Value = this.periodLog.DateStop;
            // Buttons are rebuilt on every Init, so when the instance is reused for another period
            // the panel holds only the buttons of the current server.
            this.InitRadioCodes();
            SetColors(this.lPart1, this.periodLog.Couleur);
            SetColors(this.lPart2, this.periodLog.Couleur);
            // Centres the splitter. With a 980 px container and a 4 px splitter, the distance is
            // (980 - 4) / 2 = 488.
            this.scSeparateLog.SplitterDistance = (this.scSeparateLog.Width - this.scSeparateLog.SplitterWidth)/2;
            // Passing 0 takes the branch that derives both durations from lPart1's width and
            // timeSplitRatio.
            SetValuesSplitter(0);
            this.tbNewArticle.Text = this.periodLog.Article;
            this.lNewLog.Text = this.newCauseLibelle;
            SetColors(this.lNewLog, this.periodLog.Couleur);
            this.dateSepSplitterChange = false;
            //droit de modif?
            int rightLevel = System.Math.Max(this.periodLog.Machine.MainMachine.MdeRightLevel, Globals.Mdp.MdeLevel);
            // A period with code 1 can be modified only with right level 3. Validations need level
            // 2, and editing several periods needs level 3.
            this.gbModif.Enabled = (this.newCode != 1) || (rightLevel == 3);
            this.btnValidNewArticle.Enabled = (rightLevel >= 2);
            this.btnValidNewLog.Enabled = (rightLevel >= 2);
            this.btnValidTwoLogs.Enabled = (rightLevel >= 2);
            this.btnModifDates.Enabled = (rightLevel >= 3);
            // Both split parts start with the period's current code and cause, so a part left
            // unselected is written unchanged.
            this.part1NewCode = this.newCode;
            this.part1NewCause = this.newCause;
            this.part2NewCode = this.newCode;
            this.part2NewCause = this.newCause;
        }

        /// <summary>
        /// cet procédure fonction permet d'initialiser les couleur des objets
        /// qui ont le même fonctionnement que les autres objets des machines.
        /// </summary>
        /// <param name="control">objet à changer</param>
        /// <param name="color">couleur d'arrière plan</param>
        private void SetColors(Control control, Color color)
        {
            control.BackColor = color;
            control.ForeColor = Utils.GetForeColorFromBackColor(color);
        }

        /// <summary>
        /// Rebuilds the state buttons from the server parameters each time the form is filled.
        /// </summary>
        private void InitRadioCodes()
        {
            // Disposing a child also removes it from pCodes.Controls, so the count drops on each
            // pass until the panel is empty.
            while (this.pCodes.Controls.Count > 0)
                this.pCodes.Controls[0].Dispose();
            RadioButton newCode = new RadioButton();
            int num = 2;
            // Creates one radio button per state index that has a non-empty text, with at most 13
            // indexes read. The Tag holds the index, and that index is the code chosen by
            // rbCode_Click.
            for (int i = 0; i < this.mdeDesigner.Serveur.SrvParams.ListColorCodes.Count && i < 13; i++)
            {
                // EtatsTxt is indexed with the same i as ListColorCodes, so it needs at least as
                // many entries as are read. A state with empty text is skipped but still uses up
                // its index, so the Tags can leave gaps such as 0, 2, 3.
                if (this.mdeDesigner.Serveur.SrvParams.EtatsTxt[i] != "")
                {
                    newCode = new RadioButton();
                    newCode.Top = 1;
                    newCode.Width = 80;
                    newCode.Left = num;
                    newCode.Text = this.mdeDesigner.Serveur.SrvParams.EtatsTxt[i];
                    newCode.Tag = i;
                    SetColors(newCode, (this.mdeDesigner.Serveur.SrvParams.ListColorCodes[i]));
                    newCode.Padding = new System.Windows.Forms.Padding(3);
                    newCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
                    // All buttons share one panel, so checking one unchecks the others. By the
                    // time rbCode_Click runs, the clicked button is already checked.
                    newCode.Click += new System.EventHandler(rbCode_Click);
                    this.pCodes.Controls.Add(newCode);
                    // Buttons are 80 px wide with a 2 px gap, starting at x = 2. With 3 states,
                    // num ends at 2 + 3 × 82 = 248 and the panel width is 251.
                    num += newCode.Width + 2;
                }
            }
            this.pCodes.Width = num + 3;
            // If no state has text, newCode is still the unused initial button, so the panel keeps
            // a valid height.
            this.pCodes.Height = newCode.Height + 5;
        }

        /// <summary>
        /// Turns a state button click into the new code and cause, asking for a cause through a
        /// sub-menu when the server defines one. The result is then painted on the selected split
        /// part and on the new-log label.
        /// </summary>
        private void rbCode_Click(object sender, System.EventArgs e)
        {
            string tempCause = "";
            if (sender is RadioButton)
            {
                RadioButton myButton = sender as RadioButton;
                // Selecting code 1 needs right level 3, the higher of the machine's level and the
                // user's level. With a lower level the choice is refused and unchecked, whatever
                // button the message box returns.
                if ((int)myButton.Tag == 1
                    && (System.Math.Max(this.periodLog.Machine.MainMachine.MdeRightLevel, Globals.Mdp.MdeLevel)
                        < 3))
                {
                    System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_10"), "", System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Hand);
                    myButton.Checked = false;
                    return;
                }
                // Only a checked button is processed. The refusal above unchecks it before
                // returning.
                if (myButton.Checked)
                {
                    this.newCode = (int)myButton.Tag;
                    // A non-empty menu means this code has sub-causes to choose from. An empty
                    // menu means the button's text alone names the choice.
                    MenuCode menuCode = MenuCode.GetMenuCode(this.mdeDesigner.Serveur, newCode, true, out tempCause);
                    if (menuCode.Count > 0)
                    {
                        // A negative result from the sub-menu dialog means no cause was chosen.
                        // The code and cause are then reset to the period's own values and the
                        // button is unchecked, so the part and new-log labels are left as they
                        // were.
                        this.newCause = new FormSubMenus().ShowDialog(this.periodLog.Code, this.periodLog.CauseBadPces, this.newCode, menuCode, out this.newCauseLibelle);
                        if (this.newCause >= 0)
                        {
                            // The cause label is prefixed with its number as major.minor: 305
                            // gives "3.5", 300 gives "3".
                            int mod = (this.newCause % 100);
                            this.newCauseLibelle = this.newCause / 100 + (mod > 0 ? "." + mod.ToString() : string.Empty) + " " + this.newCauseLibelle;
                        }
                        else
                        {
                            this.newCode = this.periodLog.Code;
                            this.newCause = this.periodLog.CauseBadPces;
                            myButton.Checked = false;
                        }
                    }
                    else
                    {
                        // Without a sub-menu the cause is 0 and the label is the button text.
                        this.newCause = 0;
                        this.newCauseLibelle = myButton.Text;
                    }
                    // Checked is tested again because the cancel branch above unchecks the button.
                    // Only a completed choice repaints the labels.
                    if (myButton.Checked)
                    {
                        SetStatePartLog(myButton.BackColor);
                        SetNewLog(myButton.BackColor);
                    }
                }
            }
        }
        /// <summary>
        /// Paints the label for the single or multi-period change with the state's colour and the
        /// current cause label.
        /// </summary>
        private void SetNewLog(Color backColor)
        {
            SetColors(this.lNewLog, backColor);
            this.lNewLog.Text = this.newCauseLibelle;
        }

        /// <summary>
        /// Applies the current code and cause to whichever part label carries the Fixed3D border,
        /// which lPart_Click sets. If neither part is selected, only the fields are left unchanged
        /// and nothing is repainted.
        /// </summary>
        private void SetStatePartLog(Color backColor)
        {
            // Both stay null when no part has been clicked, which skips the repaint below.
            Label label = null;
            Label labelLib = null;
            if (this.lPart1.BorderStyle == System.Windows.Forms.BorderStyle.Fixed3D)
            {
                label = this.lPart1;
                labelLib = this.lPart1Detail;
                this.part1NewCode = this.newCode;
                this.part1NewCause = this.newCause;
            }
            if (this.lPart2.BorderStyle == System.Windows.Forms.BorderStyle.Fixed3D)
            {
                label = this.lPart2;
                labelLib = this.lPart2Detail;
                this.part2NewCode = this.newCode;
                this.part2NewCause = this.newCause;
            }
            if (label != null)
            {
                SetColors(label, backColor);
                labelLib.Text = this.newCauseLibelle;
            }
        }

        /// <summary>
        /// événement de l'activation de la form
        /// </summary>
        private void FormModifState_Activated(object sender, System.EventArgs e)
        {
            // Activating the form always restores full opacity, whatever the stored percentage.
            this.Opacity = 1;
        }

        /// <summary>
        /// événement de la désactivation de la form
        /// </summary>
        private void FormModifState_Deactivate(object sender, System.EventArgs e)
        {
            // While the form is closing, deactivation does not make it transparent.
            // MdeChangeOpacity is a percentage, so 40 gives an opacity of 0.4.
            if (!this.closing)
            {
                this.Opacity = (double)Globals.PluginParams.MdeChangeOpacity / 100;
            }
        }

        /// <summary>
        /// événement qui permet de switcher de mode Affichage/Modification.
        /// </summary>
        private void btnModifDates_Click(object sender, System.EventArgs e)
        {
            // Enabling the picker raises dtpEnd_EnabledChanged, which swaps which of the two date
            // buttons can be used.
            this.dtpEnd.Enabled = true;
        }

        /// <summary>
        /// déplacement du splitter.
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">paramètre</param>
        private void scSeparateLog_SplitterMoved(object sender, System.Windows.Forms.SplitterEventArgs e)
        {
            // The event's X is passed on as the splitter position. Only a value of 0 takes the
            // ratio-based branch.
            SetValuesSplitter(e.X);
        }

        /// <summary>
        /// les valeurs affichées pour la séparation du log.
        /// </summary>
        /// <param name="x">position du splitter</param>
        private void SetValuesSplitter(int x)
        {
            // Set while the splitter drives the picker, so dtpDateSep_ValueChanged does not move
            // the splitter back in response.
            this.dateSepSplitterChange = true;
            //durée des logs
            if (x == 0)
            {
                // With ratio 3600 / 972 and lPart1 488 px wide, 488 × 3.7037 rounds to 1807 s.
                // That shows "30.12 min" for part 1 and 1793 s, "29.88 min", for part 2.
                DateTime dateSep = this.periodLog.DateStart.AddSeconds(System.Math.Round(this.lPart1.Width * this.timeSplitRatio));
                this.lPart1.Text = ((dateSep - this.periodLog.DateStart).TotalMinutes).ToString("0.00 min");
                this.lPart2.Text = ((this.periodLog.DateStop - dateSep).TotalMinutes).ToString("0.00 min");
            }
            else
            {
                // For a non-zero x, both durations are shares of the full container width. For
                // example, x = 245 of 980 on a 60 min period gives 15.00 min and 45.00 min.
                this.lPart1.Text = (((this.periodLog.DateStop - this.periodLog.DateStart).TotalMinutes) * x / this.scSeparateLog.Width).ToString("0.00 min");
                this.lPart2.Text = (((this.periodLog.DateStop - this.periodLog.DateStart).TotalMinutes) * (this.scSeparateLog.Width - x) / this.scSeparateLog.Width).ToString("0.00 min");
            }
            // The split offset in seconds comes from the width of part 1 and the seconds per
            // pixel. secPart1 is the value used when splitting into two logs.
            this.secPart1 = (int)System.Math.Round(this.lPart1.Width * this.timeSplitRatio);
            // The picker is not overwritten while the user is typing a time into it.
            if (!this.dateSepPickerChange)
            {
                // Writing the picker raises dtpDateSep_ValueChanged, which returns at once because
                // dateSepSplitterChange is set.
                this.dtpDateSep.Value = this.periodLog.DateStart.AddSeconds(this.secPart1);
                // Kept as the baseline for the next typed change, which is turned into pixels from
                // the difference.
                this.oldDateSep = this.dtpDateSep.Value;
            }
            // Centres the picker under the split point. With a left edge of 14, a 488 px part 1, a
            // 56 px picker and a 4 px splitter, Left is 14 + 488 - 28 + 4 = 478.
            this.dtpDateSep.Left = this.scSeparateLog.Left + this.lPart1.Width - this.dtpDateSep.Width/2 + this.scSeparateLog.SplitterWidth;
            // Shows the splitter distance and part 2's width in pixels, separated by a bar.
            this.lDateSep.Text = this.scSeparateLog.SplitterDistance.ToString() + " | " + this.scSeparateLog.Panel2.Width.ToString();
            this.dateSepSplitterChange = false;
        }

        /// <summary>
        /// Applies a time typed into the picker to the splitter. The time is kept only strictly
        /// inside the period and truncated to the whole minute. Any other time reverts to the last
        /// valid one.
        /// </summary>
        private void dtpDateSep_ValueChanged(object sender, System.EventArgs e)
        {
            if (sender is DateTimePicker)
            {
                DateTimePicker dtpSepDate = sender as DateTimePicker;
                // Changes made by SetValuesSplitter are ignored here, so the splitter is not moved
                // back in response.
                if (!this.dateSepSplitterChange)
                {
                    // Set for the duration of the update, so that SetValuesSplitter, if reached
                    // through the splitter move below, leaves the picker alone.
                    this.dateSepPickerChange = true;
                    // Both bounds are strict. A time equal to the period's start or stop is
                    // rejected and reverted.
                    if (dtpSepDate.Value > this.periodLog.DateStart && dtpSepDate.Value < periodLog.DateStop)
                    {
                        // When the value had seconds, this assignment raises the handler again.
                        // The nested call moves the splitter and updates oldDateSep, so the outer
                        // movement then comes to zero.
                        dtpSepDate.Value = dtpSepDate.Value.AddSeconds(-dtpSepDate.Value.Second);
                        // Converts the change in seconds into pixels through timeSplitRatio. For
                        // example, with 3600 s over 980 px, a change of +60 s moves the splitter
                        // 16 px.
                        var movement = (dtpSepDate.Value - oldDateSep).TotalSeconds / this.timeSplitRatio;
                        this.oldDateSep = dtpSepDate.Value;
                        // The change is rounded to whole pixels and added to the current splitter
                        // position.
                        this.scSeparateLog.SplitterDistance += (int)System.Math.Round(movement);
                    }
                    else
                    {
                        // Restores the last accepted time, and the splitter does not move.
                        dtpSepDate.Value = this.oldDateSep;
                    }
                    this.dateSepPickerChange = false;
                }
            }
        }

        /// <summary>
        /// Marks the clicked part with a 3D border and clears the other part's border.
        /// SetStatePartLog applies the next state choice to the marked part.
        /// </summary>
        private void lPart_Click(object sender, System.EventArgs e)
        {
            this.lPart1.BorderStyle = BorderStyle.None;
            this.lPart2.BorderStyle = BorderStyle.None;
            (sender as Label).BorderStyle = BorderStyle.Fixed3D;
        }

        /// <summary>
        /// Rewrites both "until" labels whenever the end date changes, and appends a different
        /// message depending on whether the end lies beyond the period's own stop.
        /// </summary>
        private void dtpEnd_ValueChanged(object sender, System.EventArgs e)
        {
            // Both "until" labels show the same end date, because the article change and the code
            // change use the same picker.
            this.lDateNewLogValue.Text = dtpEnd.Value.ToString();
            this.lDateNewArticleValue.Text = dtpEnd.Value.ToString();
            if (dtpEnd.Value > this.periodLog.DateStop)
            {
                // The message key is chosen by whether the end lies after this period's stop.
                lDateNewLogValue.Text += "           " + Globals.Lang.GetMsg("msg_12");
            }
            else
            {
                lDateNewLogValue.Text += "           " + Globals.Lang.GetMsg("msg_11");
            }
        }

        private void btnValidNewLog_Click(object sender, System.EventArgs e)
        {
            // An end date later than this period's stop means several consecutive periods are
            // rewritten up to that end. Otherwise only this period, identified by its year and Nr,
            // is changed.
            var differentDays = dtpEnd.Value > this.periodLog.DateStop;
            // Nothing is written when the code, the cause and the end date are all unchanged; an
            // information message is shown instead.
            if ((differentDays) || (!newCode.Equals(this.periodLog.Code)) || (!newCause.Equals(this.periodLog.CauseBadPces)))
            {
                // Nothing is written unless the user confirms with OK. Cancel leaves the form open
                // with its choices intact.
                if (System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_5"), "", System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Exclamation) == System.Windows.Forms.DialogResult.OK)
                {
                    // When Equipe is 0 the stored code is offset by 50, so code 3 is written as
                    // 53. This mutates newCode itself, so the offset is applied only once per
                    // confirmed click before the form closes.
                    if (periodLog.Equipe == 0)
                        newCode += 50;
                    // A cause that is a whole multiple of 100 is stored divided by 100, so 300 is
                    // written as 3, while 305 is written unchanged.
                    if ((newCause >= 100) && (newCause % 100 == 0))
                        newCause = newCause / 100;
                    // The multi-period write goes by machine name and a date range. The single
                    // write goes by the table year, the start year and the record's Nr.
                    if (differentDays)
                        Globals.DbManager.ModifSeveralLogs(this.mdeDesigner.Serveur.SrvParams.DbTablesYear, this.periodLog.MachineName, this.periodLog.DateStart, this.dtpEnd.Value, this.newCode, this.newCause, this.mdeDesigner.Serveur.ServeurID);
                    else
                        Globals.DbManager.ModifLog(this.mdeDesigner.Serveur.SrvParams.DbTablesYear, this.periodLog.DateStart.Year, this.periodLog.Nr, this.newCode, this.newCause, this.mdeDesigner.Serveur.ServeurID);
                    // The designer is refreshed after the write so that it shows the stored
                    // values, and then the form is closed.
                    this.mdeDesigner.Refresh();
                    this.CloseForm();
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_46"), Globals.Lang.GetMsg("information"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            }
        }
        
        /// <summary>
        /// Splits the period at secPart1 seconds after its start. The existing record keeps its Nr
        /// and takes the part 1 code and cause; a cloned record starting at the split time takes
        /// the part 2 code and cause.
        /// </summary>
        private void btnValidTwoLogs_Click(object sender, System.EventArgs e)
        {
            // The split is written only after an OK confirmation.
            if (System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_5"), "", System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Exclamation) == System.Windows.Forms.DialogResult.OK)
            {
                // The second part is a clone of the period, with its start moved to the split
                // point secPart1 seconds after the original start.
                PeriodLog secondLog = (PeriodLog)this.periodLog.Clone();
                secondLog.TheDate = periodLog.DateStart.AddSeconds(this.secPart1);
                secondLog.Code = this.part2NewCode;
                // This uses the same rule as the single-period change, so a cause of 300 is stored
                // as 3 for part 2.
                if ((this.part2NewCause >=100) && (this.part2NewCause % 100 == 0))
                        this.part2NewCause = this.part2NewCause / 100;
                secondLog.CauseBadPces = this.part2NewCause;
                // The second part starts with zero good and bad pieces, so all counted pieces stay
                // on the first part.
                secondLog.GoodPces = 0;
                secondLog.BadPces = 0;
                // The offset of 50 for Equipe 0 applies to both parts, the same as for a single
                // period.
                if (periodLog.Equipe == 0)
                {
                    // These part fields are changed in place. Init sets them again from the period
                    // before the next use.
                    this.part1NewCode += 50;
                    secondLog.Code += 50;
                }
                if ((this.part1NewCause >= 100) && (this.part1NewCause % 100 == 0))
                        this.part1NewCause = this.part1NewCause / 100;
                // The second part is added only when the update of the first part reports success.
                // On failure the form still refreshes and closes.
                if (Globals.DbManager.ModifLog(this.mdeDesigner.Serveur.SrvParams.DbTablesYear, this.periodLog.DateStart.Year, this.periodLog.Nr, this.part1NewCode, this.part1NewCause, this.mdeDesigner.Serveur.ServeurID))
                {
                    // The second record is added with the cloned data, its new start, its code and
                    // cause, and zero piece counts.
                    Globals.DbManager.AddLog(this.mdeDesigner.Serveur.SrvParams.DbTablesYear, secondLog, this.mdeDesigner.Serveur.ServeurID);
                }             
                this.mdeDesigner.Refresh();
                this.CloseForm();
            }
        }

        /// <summary>
        /// Writes the text box's article for this machine from the period's start up to the end
        /// picker's value. With the picker unchanged, that covers just this period.
        /// </summary>
        private void btnValidNewArticle_Click(object sender, System.EventArgs e)
        {
            if (System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_5"), "", System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Exclamation) == System.Windows.Forms.DialogResult.OK)
            {
                // The article text is passed as typed, so an empty text box is also written.
                Globals.DbManager.ModifArticle(this.mdeDesigner.Serveur.SrvParams.DbTablesYear, this.periodLog.MachineName, this.periodLog.DateStart, this.dtpEnd.Value, this.tbNewArticle.Text, this.mdeDesigner.Serveur.ServeurID);
                this.mdeDesigner.Refresh();
                this.CloseForm();
            }
        }

        private void trackTransp_ValueChanged(object sender, EventArgs e)
        {
            // Only the stored percentage changes here. The current opacity is applied the next
            // time the form is deactivated.
            Globals.PluginParams.MdeChangeOpacity = trackTransp.Value;
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.CloseForm();
        }

        /// <summary>
        /// TopMost is cleared before closing, because the form is created as a topmost window.
        /// </summary>
        private void CloseForm()
        {
            this.TopMost = false;
            this.Close();
        }

        private void FormModifState_FormClosing(object sender, FormClosingEventArgs e)
        {
            // From here on, Deactivate leaves the opacity alone, so the window does not fade while
            // it is closing.
            this.closing = true;
        }

        private void pCodes_EnabledChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Only one of the two buttons is active: "several logs" until the end picker is enabled,
        /// then "next log".
        /// </summary>
        private void dtpEnd_EnabledChanged(object sender, EventArgs e)
        {
            btnModifDates.Enabled = !dtpEnd.Enabled;
            btnCheckDate.Enabled = dtpEnd.Enabled;
        }

        private void btnCheckDate_Click(object sender, EventArgs e)
        {
            // Sets the end to the date that DbManager returns for the next log after the current
            // end. Assigning it rewrites the "until" labels, and repeated clicks step further
            // forward.
            this.dtpEnd.Value = Globals.DbManager.GetNextLogDate(this.mdeDesigner.Serveur.SrvParams.DbTablesYear, this.periodLog.MachineName, this.dtpEnd.Value);
        }

        /// <summary>
        /// After a pick from the calendar, the end time is reset to midnight of the chosen day.
        /// </summary>
        private void dtpEnd_Closeup(object sender, EventArgs e)
        {
            // Each step uses the value left by the one before: 14:37:25 becomes 14:37:00, then
            // 14:00:00, then 00:00:00.
            dtpEnd.Value = dtpEnd.Value.AddSeconds(-dtpEnd.Value.Second);
            dtpEnd.Value = dtpEnd.Value.AddMinutes(-dtpEnd.Value.Minute);
            dtpEnd.Value = dtpEnd.Value.AddHours(-dtpEnd.Value.Hour);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
            // Clears the shared instance, so the next Instance call builds a new form instead of
            // returning a disposed one.
            aForm = null;
        }
        #endregion

        #region InitializeComponent

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormModifState));
            this.gbData = new System.Windows.Forms.GroupBox();
            this.lDureeCalcValue = new System.Windows.Forms.Label();
            this.lDureeCalc = new System.Windows.Forms.Label();
            this.lCycleValue = new System.Windows.Forms.Label();
            this.lTotalPcesValue = new System.Windows.Forms.Label();
            this.lPiecesValue = new System.Windows.Forms.Label();
            this.lArticleValue = new System.Windows.Forms.Label();
            this.lArticle = new System.Windows.Forms.Label();
            this.lCycle = new System.Windows.Forms.Label();
            this.lPieces = new System.Windows.Forms.Label();
            this.lTotalPces = new System.Windows.Forms.Label();
            this.lDureeValue = new System.Windows.Forms.Label();
            this.lToValue = new System.Windows.Forms.Label();
            this.lFromValue = new System.Windows.Forms.Label();
            this.lDuree = new System.Windows.Forms.Label();
            this.lDateTo = new System.Windows.Forms.Label();
            this.lDateFrom = new System.Windows.Forms.Label();
            this.lColor = new System.Windows.Forms.Label();
            this.gbModif = new System.Windows.Forms.GroupBox();
            this.btnCheckDate = new System.Windows.Forms.Button();
            this.gbNewArticle = new System.Windows.Forms.GroupBox();
            this.btnValidNewArticle = new System.Windows.Forms.Button();
            this.lDateNewArticleValue = new System.Windows.Forms.Label();
            this.lDateNewArticle = new System.Windows.Forms.Label();
            this.tbNewArticle = new System.Windows.Forms.TextBox();
            this.gbSeparLog = new System.Windows.Forms.GroupBox();
            this.dtpDateSep = new System.Windows.Forms.DateTimePicker();
            this.lPart2Detail = new System.Windows.Forms.Label();
            this.lPart1Detail = new System.Windows.Forms.Label();
            this.btnValidTwoLogs = new System.Windows.Forms.Button();
            this.lDateSep = new System.Windows.Forms.Label();
            this.scSeparateLog = new System.Windows.Forms.SplitContainer();
            this.lPart1 = new System.Windows.Forms.Label();
            this.lPart2 = new System.Windows.Forms.Label();
            this.gbModifDate = new System.Windows.Forms.GroupBox();
            this.btnValidNewLog = new System.Windows.Forms.Button();
            this.lDateNewLogValue = new System.Windows.Forms.Label();
            this.lDateNewLog = new System.Windows.Forms.Label();
            this.lNewLog = new System.Windows.Forms.Label();
            this.btnModifDates = new System.Windows.Forms.Button();
            this.pCodes = new System.Windows.Forms.Panel();
            this.lNewCode = new System.Windows.Forms.Label();
            this.lDateFin = new System.Windows.Forms.Label();
            this.dtpEnd = new System.Windows.Forms.DateTimePicker();
            this.btnClose = new System.Windows.Forms.Button();
            this.notifyIcon1 = new System.Windows.Forms.NotifyIcon(this.components);
            this.gbTransp = new System.Windows.Forms.GroupBox();
            this.trackTransp = new System.Windows.Forms.TrackBar();
            this.gbData.SuspendLayout();
            this.gbModif.SuspendLayout();
            this.gbNewArticle.SuspendLayout();
            this.gbSeparLog.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.scSeparateLog)).BeginInit();
            this.scSeparateLog.Panel1.SuspendLayout();
            this.scSeparateLog.Panel2.SuspendLayout();
            this.scSeparateLog.SuspendLayout();
            this.gbModifDate.SuspendLayout();
            this.gbTransp.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.trackTransp)).BeginInit();
            this.SuspendLayout();
            // 
            // gbData
            // 
            this.gbData.Controls.Add(this.lDureeCalcValue);
            this.gbData.Controls.Add(this.lDureeCalc);
            this.gbData.Controls.Add(this.lCycleValue);
            this.gbData.Controls.Add(this.lTotalPcesValue);
            this.gbData.Controls.Add(this.lPiecesValue);
            this.gbData.Controls.Add(this.lArticleValue);
            this.gbData.Controls.Add(this.lArticle);
            this.gbData.Controls.Add(this.lCycle);
            this.gbData.Controls.Add(this.lPieces);
            this.gbData.Controls.Add(this.lTotalPces);
            this.gbData.Controls.Add(this.lDureeValue);
            this.gbData.Controls.Add(this.lToValue);
            this.gbData.Controls.Add(this.lFromValue);
            this.gbData.Controls.Add(this.lDuree);
            this.gbData.Controls.Add(this.lDateTo);
            this.gbData.Controls.Add(this.lDateFrom);
            this.gbData.Controls.Add(this.lColor);
            this.gbData.Location = new System.Drawing.Point(10, 12);
            this.gbData.Name = "gbData";
            this.gbData.Size = new System.Drawing.Size(639, 128);
            this.gbData.TabIndex = 17;
            this.gbData.TabStop = false;
            this.gbData.Text = "Données";
            // 
            // lDureeCalcValue
            // 
            this.lDureeCalcValue.AutoSize = true;
            this.lDureeCalcValue.Location = new System.Drawing.Point(389, 93);
            this.lDureeCalcValue.Name = "lDureeCalcValue";
            this.lDureeCalcValue.Size = new System.Drawing.Size(35, 13);
            this.lDureeCalcValue.TabIndex = 33;
            this.lDureeCalcValue.Text = "label1";
            // 
            // lDureeCalc
            // 
            this.lDureeCalc.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lDureeCalc.Location = new System.Drawing.Point(313, 93);
            this.lDureeCalc.Name = "lDureeCalc";
            this.lDureeCalc.Size = new System.Drawing.Size(70, 13);
            this.lDureeCalc.TabIndex = 32;
            this.lDureeCalc.Text = "Calculée :";
            this.lDureeCalc.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lCycleValue
            // 
            this.lCycleValue.AutoSize = true;
            this.lCycleValue.Location = new System.Drawing.Point(563, 93);
            this.lCycleValue.Name = "lCycleValue";
            this.lCycleValue.Size = new System.Drawing.Size(35, 13);
            this.lCycleValue.TabIndex = 31;
            this.lCycleValue.Text = "label1";
            // 
            // lTotalPcesValue
            // 
            this.lTotalPcesValue.AutoSize = true;
            this.lTotalPcesValue.Location = new System.Drawing.Point(563, 71);
            this.lTotalPcesValue.Name = "lTotalPcesValue";
            this.lTotalPcesValue.Size = new System.Drawing.Size(35, 13);
            this.lTotalPcesValue.TabIndex = 30;
            this.lTotalPcesValue.Text = "label1";
            // 
            // lPiecesValue
            // 
            this.lPiecesValue.AutoSize = true;
            this.lPiecesValue.Location = new System.Drawing.Point(563, 48);
            this.lPiecesValue.Name = "lPiecesValue";
            this.lPiecesValue.Size = new System.Drawing.Size(35, 13);
            this.lPiecesValue.TabIndex = 29;
            this.lPiecesValue.Text = "label1";
            // 
            // lArticleValue
            // 
            this.lArticleValue.AutoSize = true;
            this.lArticleValue.Location = new System.Drawing.Point(263, 26);
            this.lArticleValue.Name = "lArticleValue";
            this.lArticleValue.Size = new System.Drawing.Size(35, 13);
            this.lArticleValue.TabIndex = 28;
            this.lArticleValue.Text = "label1";
            // 
            // lArticle
            // 
            this.lArticle.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lArticle.Location = new System.Drawing.Point(194, 26);
            this.lArticle.Name = "lArticle";
            this.lArticle.Size = new System.Drawing.Size(63, 13);
            this.lArticle.TabIndex = 27;
            this.lArticle.Text = "Article :";
            this.lArticle.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lCycle
            // 
            this.lCycle.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lCycle.Location = new System.Drawing.Point(457, 93);
            this.lCycle.Name = "lCycle";
            this.lCycle.Size = new System.Drawing.Size(100, 13);
            this.lCycle.TabIndex = 26;
            this.lCycle.Text = "Temps cycle :";
            this.lCycle.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lPieces
            // 
            this.lPieces.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lPieces.Location = new System.Drawing.Point(457, 48);
            this.lPieces.Name = "lPieces";
            this.lPieces.Size = new System.Drawing.Size(100, 13);
            this.lPieces.TabIndex = 25;
            this.lPieces.Text = "Pièces :";
            this.lPieces.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lTotalPces
            // 
            this.lTotalPces.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lTotalPces.Location = new System.Drawing.Point(457, 71);
            this.lTotalPces.Name = "lTotalPces";
            this.lTotalPces.Size = new System.Drawing.Size(100, 13);
            this.lTotalPces.TabIndex = 24;
            this.lTotalPces.Text = "Total pièces :";
            this.lTotalPces.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lDureeValue
            // 
            this.lDureeValue.AutoSize = true;
            this.lDureeValue.Location = new System.Drawing.Point(263, 93);
            this.lDureeValue.Name = "lDureeValue";
            this.lDureeValue.Size = new System.Drawing.Size(35, 13);
            this.lDureeValue.TabIndex = 23;
            this.lDureeValue.Text = "label1";
            // 
            // lToValue
            // 
            this.lToValue.AutoSize = true;
            this.lToValue.Location = new System.Drawing.Point(263, 71);
            this.lToValue.Name = "lToValue";
            this.lToValue.Size = new System.Drawing.Size(35, 13);
            this.lToValue.TabIndex = 22;
            this.lToValue.Text = "label1";
            // 
            // lFromValue
            // 
            this.lFromValue.AutoSize = true;
            this.lFromValue.Location = new System.Drawing.Point(263, 48);
            this.lFromValue.Name = "lFromValue";
            this.lFromValue.Size = new System.Drawing.Size(35, 13);
            this.lFromValue.TabIndex = 21;
            this.lFromValue.Text = "label1";
            // 
            // lDuree
            // 
            this.lDuree.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lDuree.Location = new System.Drawing.Point(194, 93);
            this.lDuree.Name = "lDuree";
            this.lDuree.Size = new System.Drawing.Size(63, 13);
            this.lDuree.TabIndex = 20;
            this.lDuree.Text = "Durée :";
            this.lDuree.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lDateTo
            // 
            this.lDateTo.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lDateTo.Location = new System.Drawing.Point(194, 71);
            this.lDateTo.Name = "lDateTo";
            this.lDateTo.Size = new System.Drawing.Size(63, 13);
            this.lDateTo.TabIndex = 19;
            this.lDateTo.Text = "au :";
            this.lDateTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lDateFrom
            // 
            this.lDateFrom.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lDateFrom.Location = new System.Drawing.Point(194, 48);
            this.lDateFrom.Name = "lDateFrom";
            this.lDateFrom.Size = new System.Drawing.Size(63, 13);
            this.lDateFrom.TabIndex = 18;
            this.lDateFrom.Text = "du :";
            this.lDateFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lColor
            // 
            this.lColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lColor.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lColor.Location = new System.Drawing.Point(17, 26);
            this.lColor.Name = "lColor";
            this.lColor.Size = new System.Drawing.Size(171, 80);
            this.lColor.TabIndex = 17;
            this.lColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // gbModif
            // 
            this.gbModif.Controls.Add(this.btnCheckDate);
            this.gbModif.Controls.Add(this.gbNewArticle);
            this.gbModif.Controls.Add(this.gbSeparLog);
            this.gbModif.Controls.Add(this.gbModifDate);
            this.gbModif.Controls.Add(this.btnModifDates);
            this.gbModif.Controls.Add(this.pCodes);
            this.gbModif.Controls.Add(this.lNewCode);
            this.gbModif.Controls.Add(this.lDateFin);
            this.gbModif.Controls.Add(this.dtpEnd);
            this.gbModif.Location = new System.Drawing.Point(10, 146);
            this.gbModif.Name = "gbModif";
            this.gbModif.Size = new System.Drawing.Size(1020, 425);
            this.gbModif.TabIndex = 18;
            this.gbModif.TabStop = false;
            this.gbModif.Text = "Modifications";
            // 
            // btnCheckDate
            // 
            this.btnCheckDate.Enabled = false;
            this.btnCheckDate.Location = new System.Drawing.Point(286, 80);
            this.btnCheckDate.Name = "btnCheckDate";
            this.btnCheckDate.Size = new System.Drawing.Size(135, 32);
            this.btnCheckDate.TabIndex = 14;
            this.btnCheckDate.Text = "Prochain log";
            this.btnCheckDate.UseVisualStyleBackColor = true;
            this.btnCheckDate.Click += new System.EventHandler(this.btnCheckDate_Click);
            // 
            // gbNewArticle
            // 
            this.gbNewArticle.Controls.Add(this.btnValidNewArticle);
            this.gbNewArticle.Controls.Add(this.lDateNewArticleValue);
            this.gbNewArticle.Controls.Add(this.lDateNewArticle);
            this.gbNewArticle.Controls.Add(this.tbNewArticle);
            this.gbNewArticle.Location = new System.Drawing.Point(6, 349);
            this.gbNewArticle.Name = "gbNewArticle";
            this.gbNewArticle.Size = new System.Drawing.Size(1008, 59);
            this.gbNewArticle.TabIndex = 13;
            this.gbNewArticle.TabStop = false;
            this.gbNewArticle.Text = "Modification de l\'article";
            // 
            // btnValidNewArticle
            // 
            this.btnValidNewArticle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.btnValidNewArticle.Location = new System.Drawing.Point(802, 22);
            this.btnValidNewArticle.Name = "btnValidNewArticle";
            this.btnValidNewArticle.Size = new System.Drawing.Size(191, 23);
            this.btnValidNewArticle.TabIndex = 4;
            this.btnValidNewArticle.Text = "Valider";
            this.btnValidNewArticle.UseVisualStyleBackColor = false;
            this.btnValidNewArticle.Click += new System.EventHandler(this.btnValidNewArticle_Click);
            // 
            // lDateNewArticleValue
            // 
            this.lDateNewArticleValue.AutoSize = true;
            this.lDateNewArticleValue.Location = new System.Drawing.Point(383, 27);
            this.lDateNewArticleValue.Name = "lDateNewArticleValue";
            this.lDateNewArticleValue.Size = new System.Drawing.Size(35, 13);
            this.lDateNewArticleValue.TabIndex = 3;
            this.lDateNewArticleValue.Text = "label1";
            // 
            // lDateNewArticle
            // 
            this.lDateNewArticle.Location = new System.Drawing.Point(307, 27);
            this.lDateNewArticle.Name = "lDateNewArticle";
            this.lDateNewArticle.Size = new System.Drawing.Size(61, 13);
            this.lDateNewArticle.TabIndex = 2;
            this.lDateNewArticle.Text = "Jusqu\'au :";
            this.lDateNewArticle.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // tbNewArticle
            // 
            this.tbNewArticle.Location = new System.Drawing.Point(14, 24);
            this.tbNewArticle.Name = "tbNewArticle";
            this.tbNewArticle.Size = new System.Drawing.Size(278, 20);
            this.tbNewArticle.TabIndex = 0;
            // 
            // gbSeparLog
            // 
            this.gbSeparLog.Controls.Add(this.dtpDateSep);
            this.gbSeparLog.Controls.Add(this.lPart2Detail);
            this.gbSeparLog.Controls.Add(this.lPart1Detail);
            this.gbSeparLog.Controls.Add(this.btnValidTwoLogs);
            this.gbSeparLog.Controls.Add(this.lDateSep);
            this.gbSeparLog.Controls.Add(this.scSeparateLog);
            this.gbSeparLog.Location = new System.Drawing.Point(6, 207);
            this.gbSeparLog.Name = "gbSeparLog";
            this.gbSeparLog.Size = new System.Drawing.Size(1008, 136);
            this.gbSeparLog.TabIndex = 12;
            this.gbSeparLog.TabStop = false;
            this.gbSeparLog.Text = "Séparation du log en 2 parties";
            // 
            // dtpDateSep
            // 
            this.dtpDateSep.CustomFormat = "HH:mm";
            this.dtpDateSep.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpDateSep.Location = new System.Drawing.Point(454, 76);
            this.dtpDateSep.Name = "dtpDateSep";
            this.dtpDateSep.ShowUpDown = true;
            this.dtpDateSep.Size = new System.Drawing.Size(56, 20);
            this.dtpDateSep.TabIndex = 16;
            this.dtpDateSep.ValueChanged += new System.EventHandler(this.dtpDateSep_ValueChanged);
            // 
            // lPart2Detail
            // 
            this.lPart2Detail.Location = new System.Drawing.Point(578, 25);
            this.lPart2Detail.Name = "lPart2Detail";
            this.lPart2Detail.Size = new System.Drawing.Size(415, 23);
            this.lPart2Detail.TabIndex = 15;
            this.lPart2Detail.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lPart1Detail
            // 
            this.lPart1Detail.Location = new System.Drawing.Point(15, 25);
            this.lPart1Detail.Name = "lPart1Detail";
            this.lPart1Detail.Size = new System.Drawing.Size(400, 23);
            this.lPart1Detail.TabIndex = 14;
            this.lPart1Detail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // btnValidTwoLogs
            // 
            this.btnValidTwoLogs.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnValidTwoLogs.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.btnValidTwoLogs.Location = new System.Drawing.Point(802, 98);
            this.btnValidTwoLogs.Name = "btnValidTwoLogs";
            this.btnValidTwoLogs.Size = new System.Drawing.Size(192, 23);
            this.btnValidTwoLogs.TabIndex = 13;
            this.btnValidTwoLogs.Text = "Valider";
            this.btnValidTwoLogs.UseVisualStyleBackColor = false;
            this.btnValidTwoLogs.Click += new System.EventHandler(this.btnValidTwoLogs_Click);
            // 
            // lDateSep
            // 
            this.lDateSep.AutoSize = true;
            this.lDateSep.Location = new System.Drawing.Point(320, 108);
            this.lDateSep.Name = "lDateSep";
            this.lDateSep.Size = new System.Drawing.Size(35, 13);
            this.lDateSep.TabIndex = 12;
            this.lDateSep.Text = "label1";
            // 
            // scSeparateLog
            // 
            this.scSeparateLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.scSeparateLog.Location = new System.Drawing.Point(14, 49);
            this.scSeparateLog.Name = "scSeparateLog";
            // 
            // scSeparateLog.Panel1
            // 
            this.scSeparateLog.Panel1.Controls.Add(this.lPart1);
            this.scSeparateLog.Panel1MinSize = 0;
            // 
            // scSeparateLog.Panel2
            // 
            this.scSeparateLog.Panel2.Controls.Add(this.lPart2);
            this.scSeparateLog.Panel2MinSize = 0;
            this.scSeparateLog.Size = new System.Drawing.Size(980, 21);
            this.scSeparateLog.SplitterDistance = 472;
            this.scSeparateLog.TabIndex = 11;
            this.scSeparateLog.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.scSeparateLog_SplitterMoved);
            // 
            // lPart1
            // 
            this.lPart1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lPart1.Location = new System.Drawing.Point(0, 0);
            this.lPart1.Name = "lPart1";
            this.lPart1.Size = new System.Drawing.Size(470, 19);
            this.lPart1.TabIndex = 0;
            this.lPart1.Text = "label1";
            this.lPart1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lPart1.Click += new System.EventHandler(this.lPart_Click);
            // 
            // lPart2
            // 
            this.lPart2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lPart2.Location = new System.Drawing.Point(0, 0);
            this.lPart2.Name = "lPart2";
            this.lPart2.Size = new System.Drawing.Size(502, 19);
            this.lPart2.TabIndex = 0;
            this.lPart2.Text = "label1";
            this.lPart2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lPart2.Click += new System.EventHandler(this.lPart_Click);
            // 
            // gbModifDate
            // 
            this.gbModifDate.Controls.Add(this.btnValidNewLog);
            this.gbModifDate.Controls.Add(this.lDateNewLogValue);
            this.gbModifDate.Controls.Add(this.lDateNewLog);
            this.gbModifDate.Controls.Add(this.lNewLog);
            this.gbModifDate.Location = new System.Drawing.Point(6, 122);
            this.gbModifDate.Name = "gbModifDate";
            this.gbModifDate.Size = new System.Drawing.Size(1008, 79);
            this.gbModifDate.TabIndex = 11;
            this.gbModifDate.TabStop = false;
            this.gbModifDate.Text = "Modifier un ou plusieurs logs";
            // 
            // btnValidNewLog
            // 
            this.btnValidNewLog.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.btnValidNewLog.Location = new System.Drawing.Point(802, 35);
            this.btnValidNewLog.Name = "btnValidNewLog";
            this.btnValidNewLog.Size = new System.Drawing.Size(192, 23);
            this.btnValidNewLog.TabIndex = 3;
            this.btnValidNewLog.Text = "Valider";
            this.btnValidNewLog.UseVisualStyleBackColor = false;
            this.btnValidNewLog.Click += new System.EventHandler(this.btnValidNewLog_Click);
            // 
            // lDateNewLogValue
            // 
            this.lDateNewLogValue.AutoSize = true;
            this.lDateNewLogValue.Location = new System.Drawing.Point(383, 40);
            this.lDateNewLogValue.Name = "lDateNewLogValue";
            this.lDateNewLogValue.Size = new System.Drawing.Size(35, 13);
            this.lDateNewLogValue.TabIndex = 2;
            this.lDateNewLogValue.Text = "label1";
            // 
            // lDateNewLog
            // 
            this.lDateNewLog.Location = new System.Drawing.Point(307, 40);
            this.lDateNewLog.Name = "lDateNewLog";
            this.lDateNewLog.Size = new System.Drawing.Size(61, 13);
            this.lDateNewLog.TabIndex = 1;
            this.lDateNewLog.Text = "Jusqu\'au :";
            this.lDateNewLog.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lNewLog
            // 
            this.lNewLog.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lNewLog.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lNewLog.Location = new System.Drawing.Point(15, 20);
            this.lNewLog.Name = "lNewLog";
            this.lNewLog.Size = new System.Drawing.Size(277, 50);
            this.lNewLog.TabIndex = 0;
            this.lNewLog.Text = "label1";
            this.lNewLog.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnModifDates
            // 
            this.btnModifDates.Location = new System.Drawing.Point(427, 80);
            this.btnModifDates.Name = "btnModifDates";
            this.btnModifDates.Size = new System.Drawing.Size(135, 32);
            this.btnModifDates.TabIndex = 8;
            this.btnModifDates.Text = "Modifier plusieurs logs";
            this.btnModifDates.UseVisualStyleBackColor = true;
            this.btnModifDates.Click += new System.EventHandler(this.btnModifDates_Click);
            // 
            // pCodes
            // 
            this.pCodes.BackColor = System.Drawing.Color.White;
            this.pCodes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pCodes.Location = new System.Drawing.Point(17, 39);
            this.pCodes.Name = "pCodes";
            this.pCodes.Size = new System.Drawing.Size(208, 23);
            this.pCodes.TabIndex = 5;
            this.pCodes.EnabledChanged += new System.EventHandler(this.pCodes_EnabledChanged);
            // 
            // lNewCode
            // 
            this.lNewCode.AutoSize = true;
            this.lNewCode.Location = new System.Drawing.Point(14, 23);
            this.lNewCode.Name = "lNewCode";
            this.lNewCode.Size = new System.Drawing.Size(84, 13);
            this.lNewCode.TabIndex = 4;
            this.lNewCode.Text = "Nouveau code :";
            this.lNewCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lDateFin
            // 
            this.lDateFin.Location = new System.Drawing.Point(14, 84);
            this.lDateFin.Name = "lDateFin";
            this.lDateFin.Size = new System.Drawing.Size(55, 16);
            this.lDateFin.TabIndex = 2;
            this.lDateFin.Text = "Jusqu\'au :";
            this.lDateFin.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // dtpEnd
            // 
            this.dtpEnd.CustomFormat = "dd-MM-yyyy          HH:mm:ss";
            this.dtpEnd.Enabled = false;
            this.dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpEnd.Location = new System.Drawing.Point(75, 84);
            this.dtpEnd.Name = "dtpEnd";
            this.dtpEnd.Size = new System.Drawing.Size(200, 20);
            this.dtpEnd.TabIndex = 0;
            this.dtpEnd.CloseUp += new System.EventHandler(this.dtpEnd_Closeup);
            this.dtpEnd.ValueChanged += new System.EventHandler(this.dtpEnd_ValueChanged);
            this.dtpEnd.EnabledChanged += new System.EventHandler(this.dtpEnd_EnabledChanged);
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.BackColor = System.Drawing.SystemColors.Control;
            this.btnClose.Location = new System.Drawing.Point(818, 579);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(192, 23);
            this.btnClose.TabIndex = 7;
            this.btnClose.Text = "Fermer";
            this.btnClose.UseVisualStyleBackColor = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // notifyIcon1
            // 
            this.notifyIcon1.Text = "notifyIcon1";
            this.notifyIcon1.Visible = true;
            // 
            // gbTransp
            // 
            this.gbTransp.Controls.Add(this.trackTransp);
            this.gbTransp.Location = new System.Drawing.Point(665, 12);
            this.gbTransp.Name = "gbTransp";
            this.gbTransp.Size = new System.Drawing.Size(200, 61);
            this.gbTransp.TabIndex = 19;
            this.gbTransp.TabStop = false;
            this.gbTransp.Text = "Transparence";
            // 
            // trackTransp
            // 
            this.trackTransp.Location = new System.Drawing.Point(3, 16);
            this.trackTransp.Maximum = 100;
            this.trackTransp.Name = "trackTransp";
            this.trackTransp.Size = new System.Drawing.Size(191, 45);
            this.trackTransp.TabIndex = 0;
            this.trackTransp.TickFrequency = 10;
            this.trackTransp.ValueChanged += new System.EventHandler(this.trackTransp_ValueChanged);            
            // 
            // FormModifState
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1032, 604);
            this.Controls.Add(this.gbTransp);
            this.Controls.Add(this.gbModif);
            this.Controls.Add(this.gbData);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(1048, 642);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(1048, 642);
            this.Name = "FormModifState";
            this.ShowInTaskbar = false;
            this.Text = "FormModifState";
            this.TopMost = true;
            this.Activated += new System.EventHandler(this.FormModifState_Activated);
            this.Deactivate += new System.EventHandler(this.FormModifState_Deactivate);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormModifState_FormClosing);
            this.Load += new System.EventHandler(this.FormModifState_Load);
            this.gbData.ResumeLayout(false);
            this.gbData.PerformLayout();
            this.gbModif.ResumeLayout(false);
            this.gbModif.PerformLayout();
            this.gbNewArticle.ResumeLayout(false);
            this.gbNewArticle.PerformLayout();
            this.gbSeparLog.ResumeLayout(false);
            this.gbSeparLog.PerformLayout();
            this.scSeparateLog.Panel1.ResumeLayout(false);
            this.scSeparateLog.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.scSeparateLog)).EndInit();
            this.scSeparateLog.ResumeLayout(false);
            this.gbModifDate.ResumeLayout(false);
            this.gbModifDate.PerformLayout();
            this.gbTransp.ResumeLayout(false);
            this.gbTransp.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.trackTransp)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        /// <summary>
        /// The shared window that Instance returns, or null before the first call and after
        /// disposal.
        /// </summary>
        private static FormModifState aForm;
        /// <summary>
        /// Set in FormClosing and read by Deactivate.
        /// </summary>
        private bool closing;
        /// <summary>
        /// The period being shown and changed; all displays and database writes read it.
        /// </summary>
        private PeriodLog periodLog;
        /// <summary>
        /// Supplies the server, its parameters and its ID, and is refreshed after each write.
        /// </summary>
        private MdeDesigner mdeDesigner;
        /// <summary>
        /// The chosen state index, taken from a radio button's Tag. It has 50 added when Equipe is
        /// 0.
        /// </summary>
        private int newCode;
        /// <summary>
        /// The chosen cause number, with hundreds as the major part and the remainder as the minor
        /// part. 0 means the state has no sub-menu.
        /// </summary>
        private int newCause;
        /// <summary>
        /// Code and cause for each split part. Init sets them to the period's values, and
        /// SetStatePartLog replaces them for the part that is marked.
        /// </summary>
        private int part1NewCode;
        private int part1NewCause;
        private int part2NewCode;
        private int part2NewCause;
        /// <summary>
        /// The current cause label. After a sub-menu choice it carries the major.minor prefix.
        /// </summary>
        private string newCauseLibelle;
        /// <summary>
        /// Seconds from the period's start to the split point, derived from lPart1's width and used
        /// as the second part's start.
        /// </summary>
        private int secPart1;
        /// <summary>
        /// Seconds per pixel of the split bar. It converts part widths to times and typed time
        /// changes to pixel moves.
        /// </summary>
        private double timeSplitRatio;
        /// <summary>
        /// The combined width of both panels in pixels when Init last ran.
        /// </summary>
        private int timeSplitTotal;
        /// <summary>
        /// The last picker time accepted inside the period. It is the baseline for movement and the
        /// value restored on rejection.
        /// </summary>
        private DateTime oldDateSep;
        /// <summary>
        /// True while Init or SetValuesSplitter is writing the picker. dtpDateSep_ValueChanged then
        /// ignores the change.
        /// </summary>
        private bool dateSepSplitterChange;
        /// <summary>
        /// True while a typed picker time is being applied. SetValuesSplitter then leaves the
        /// picker as it is.
        /// </summary>
        private bool dateSepPickerChange;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.GroupBox gbData;
        private System.Windows.Forms.Label lDureeCalcValue;
        private System.Windows.Forms.Label lDureeCalc;
        private System.Windows.Forms.Label lCycleValue;
        private System.Windows.Forms.Label lTotalPcesValue;
        private System.Windows.Forms.Label lPiecesValue;
        private System.Windows.Forms.Label lArticleValue;
        private System.Windows.Forms.Label lArticle;
        private System.Windows.Forms.Label lCycle;
        private System.Windows.Forms.Label lPieces;
        private System.Windows.Forms.Label lTotalPces;
        private System.Windows.Forms.Label lDureeValue;
        private System.Windows.Forms.Label lToValue;
        private System.Windows.Forms.Label lFromValue;
        private System.Windows.Forms.Label lDuree;
        private System.Windows.Forms.Label lDateTo;
        private System.Windows.Forms.Label lDateFrom;
        private System.Windows.Forms.Label lColor;
        private System.Windows.Forms.GroupBox gbModif;
        private System.Windows.Forms.DateTimePicker dtpEnd;
        private System.Windows.Forms.Label lDateFin;
        private System.Windows.Forms.Label lNewCode;
        private System.Windows.Forms.Panel pCodes;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.Button btnModifDates;
        private System.Windows.Forms.NotifyIcon notifyIcon1;
        private System.Windows.Forms.GroupBox gbModifDate;
        private System.Windows.Forms.GroupBox gbSeparLog;
        private System.Windows.Forms.Button btnValidTwoLogs;
        private System.Windows.Forms.Label lDateSep;
        private System.Windows.Forms.SplitContainer scSeparateLog;
        private System.Windows.Forms.Label lPart1;
        private System.Windows.Forms.Label lPart2;
        private System.Windows.Forms.Label lPart2Detail;
        private System.Windows.Forms.Label lPart1Detail;
        private System.Windows.Forms.Label lNewLog;
        private System.Windows.Forms.Label lDateNewLogValue;
        private System.Windows.Forms.Label lDateNewLog;
        private System.Windows.Forms.Button btnValidNewLog;
        private System.Windows.Forms.GroupBox gbNewArticle;
        private System.Windows.Forms.Label lDateNewArticle;
        private System.Windows.Forms.TextBox tbNewArticle;
        private System.Windows.Forms.Label lDateNewArticleValue;
        private System.Windows.Forms.Button btnValidNewArticle;
        private System.Windows.Forms.GroupBox gbTransp;
        private System.Windows.Forms.TrackBar trackTransp;
        private System.Windows.Forms.DateTimePicker dtpDateSep;
        private System.Windows.Forms.Button btnCheckDate;
    }
}
