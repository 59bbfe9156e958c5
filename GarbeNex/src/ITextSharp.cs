/*
 * Builds a one-page PDF report from a PDF template in two passes. GeneratePdfAcroFields reads the
 * template and a text file of rectangles, then writes TRSFields.pdf with one text field per valid
 * rectangle, all grouped under a parent named header. ReplacePdfForm then opens TRSFields.pdf and
 * writes the caller-set text properties into those fields by name. It flattens the form and stamps
 * six charts on page 1, or five when showLossDetails is false, then saves TRSResult.pdf in the
 * user data folder. The passes share only that intermediate file, so it has to exist before
 * ReplacePdfForm runs; ResultFileNotUsed tests beforehand whether the result file can be opened
 * for writing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using iTextSharp.text.pdf;
using iTextSharp.text;
using System.Windows.Forms.DataVisualization.Charting;
namespace GarbeNex
{
    public class ITextSharp
    {
        /// <summary>
        /// Supplies BinDir, the base folder under which the template, the position file and the
        /// intermediate form are looked up.
        /// </summary>
        Server currentServer;
        /// <summary>
        /// When true, the second chart row holds the two loss-detail pies side by side; otherwise
        /// ChColMachine spans the full width.
        /// </summary>
        bool showLossDetails;

        /// <summary>
        /// ReplacePdfForm writes these text properties into header.Field0 to header.Field16, each
        /// label followed by its value, e.g. DateFromLabel to Field1 and DateFromValue to Field2.
        /// </summary>
        public string TrsTitle { get; internal set; }
        public string DateFromLabel { get; internal set; }
        public string DateToLabel { get; internal set; }
        public string DurationLabel { get; internal set; }
        public string ObjectiveLabel { get; internal set; }
        public string DispoLabel { get; internal set; }
        public string PerfLabel { get; internal set; }
        public string QualityLabel { get; internal set; }

        public string DateFromValue { get; internal set; }
        public string DateToValue { get; internal set; }
        public string DurationValue { get; internal set; }
        public string ObjectiveValue { get; internal set; }
        public string DispoValue { get; internal set; }
        public string PerfValue { get; internal set; }
        public string QualityValue { get; internal set; }

        public string TrsLabel { get; internal set; }
        public string TrsValue { get; internal set; }

        /// <summary>
        /// These three values are not written as text; they only pick the colour of header.Field16.
        /// </summary>
        public int Objective { get; internal set; }
        public int ObjectiveLow { get; internal set; }
        public double Trs { get; internal set; }

        /// <summary>
        /// ReplacePdfForm clones these charts, so they have to be set before it runs; the two
        /// loss-detail pies are read only when showLossDetails is true, ChColMachine only when it
        /// is false.
        /// </summary>
        public Chart ChColTrs { get; internal set; }
        public Chart ChPieAll { get; internal set; }
        public Chart ChPieDOAPLossDetail { get; internal set; }
        public Chart ChPieDOAILossDetail { get; internal set; }
        public Chart ChColMachine { get; internal set; }
        public Chart ChColTrsMachine { get; internal set; }
        public Chart ChColTrsWeek { get; internal set; }

        /// <summary>
        /// Constructor
        /// </summary>
        public ITextSharp(Server server, bool showLossDetails)
        {
            currentServer = server;
            this.showLossDetails = showLossDetails;
        }

        /// <summary>
        /// Add a chart to the pdf file
        /// </summary>
        public void AddImage(PdfReader reader, PdfStamper stamper, Chart chart, int x, int y, int width, int height)
        {
            using (MemoryStream os = new MemoryStream())
            {
                // Every image goes on the over-content layer of page 1, drawn above the template's
                // existing content.
                PdfContentByte overContent = stamper.GetOverContent(1);
                Image imagePlot = Image.GetInstance(GetChartImage(chart));

                imagePlot.SetAbsolutePosition(x, y);
                // ScaleToFit keeps the aspect ratio, so a 350 by 210 chart placed in a 255 by 160
                // box ends up 255 by 153.
                imagePlot.ScaleToFit(width, height);
                overContent.AddImage(imagePlot);
            }
        }

        /// <summary>
        /// Get a byte array from a given chart
        /// </summary>
        private byte[] GetChartImage(Chart chart)
        {
            using (MemoryStream chartMemoryStream = new MemoryStream())
            {
                // The chart is rendered as a BMP at its current Size, which ChartCloneAndResize
                // sets beforehand.
                chart.SaveImage(chartMemoryStream, ChartImageFormat.Bmp);
                return chartMemoryStream.GetBuffer();
            }
        }

        /// <summary>
        /// Generate a pdf file with AcroFields, exactly like the template, but it's empty
        /// </summary>
        public void GeneratePdfAcroFields()
        {
            // TRSFields.pdf is the output of this method and the input of ReplacePdfForm.
            string fileNameSource = string.Format("{0}\\MDENET_INI\\{1}", currentServer.SrvParams.BinDir, "TRSTemplate.pdf");
            string fileNameFieldsPosition = string.Format("{0}\\MDENET_INI\\{1}", currentServer.SrvParams.BinDir, "TRSFieldsPositions.ini");
            string fileNameFields = string.Format("{0}\\MDENET_INI\\{1}", currentServer.SrvParams.BinDir, "TRSFields.pdf");

            // FileMode.Open throws if the template is missing; FileMode.Create replaces any
            // earlier TRSFields.pdf.
            using (FileStream fsSource = new FileStream(fileNameSource, FileMode.Open))
            using (FileStream fsFields = new FileStream(fileNameFields, FileMode.Create))
            {
                PdfReader reader = new PdfReader(fsSource);
                PdfStamper stamper = new PdfStamper(reader, fsFields);
                PdfWriter writer = stamper.Writer;
                List<int[]> fieldsPositionArray = GetFieldsPosition(fileNameFieldsPosition);

                 // Because every field is a kid of header, its full name becomes header.FieldN,
                 // the keys ReplacePdfForm switches on.
                 PdfFormField parent = PdfFormField.CreateEmpty(writer);
                parent.FieldName = "header";

                int fieldStep = 0;
                // Windows Arial files are used when present, otherwise DejaVu fonts at Linux
                // paths; the last argument leaves the fonts unembedded.
                BaseFont arialBaseFont = BaseFont.CreateFont(File.Exists(@"c:\windows\fonts\arial.ttf") ? @"c:\windows\fonts\arial.ttf" : "/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf", BaseFont.CP1252, false);
                BaseFont arialBoldFont = BaseFont.CreateFont(File.Exists(@"c:\windows\fonts\arialbd.ttf") ? @"c:\windows\fonts\arialbd.ttf" : "/usr/share/fonts/truetype/dejavu/DejaVuSans-Bold.ttf", BaseFont.CP1252, false);

                // Field numbers follow the order of the valid lines only, so a rejected line
                // shifts every later field's number and the property it receives.
                foreach (int[] inches in fieldsPositionArray)
                {
                    string name = string.Format("Field{0}", fieldStep);
                    // Subtracting y from 842 turns values counted down from the top into PDF
                    // coordinates, which count up from the bottom; e.g. the line "50,100" gives
                    // the rectangle 50,742 to 150,722.
                    TextField field = new TextField(writer, new iTextSharp.text.Rectangle(inches[0], 842 - inches[1], inches[2], 842 - inches[3]), name);

                    switch (fieldStep)
                    {
                        // Fields 0, 15 and 16 later receive the title, the TRS label and the TRS
                        // value, so they get bold, centred 12 pt text; all others use regular 10
                        // pt.
                        case 0:
                        case 15:
                        case 16:
                            field.FontSize = 12f;
                            field.Font = arialBoldFont;
                            field.Alignment = Element.ALIGN_CENTER;
                            break;
                        default:
                            field.FontSize = 10f;
                            field.Font = arialBaseFont;
                            break;
                    }

                    var fieldFinal = field.GetTextField();
                    parent.AddKid(fieldFinal);
                    fieldStep++;
                }
                // All fields go onto page 1 as one annotation; with a missing or fully invalid
                // position file, the parent is added with no kids.
                stamper.AddAnnotation(parent, 1);

                // Closing the stamper writes the PDF, so it has to happen before the using blocks
                // dispose the streams.
                stamper.Close();
                reader.Close();
            }
        }

        /// <summary>
        /// Get IHM fields position from a .ini file
        /// </summary>
        private List<int[]> GetFieldsPosition(string fileNameFieldsPosition)
        {
            // Returns one {x0, y0, x1, y1} array per valid line in file order; a missing file
            // yields an empty list.
            List<int[]> fieldsPositionArray = new List<int[]>();

            // Field position (in pixel/PDF POINT)
            if (File.Exists(fileNameFieldsPosition))
            {
                string[] positions = File.ReadAllLines(fileNameFieldsPosition);
                foreach (string position in positions)
                {
                    string[] positionParams = position.Split(',');

                    int x0 = 0, y0 = 0, x1 = 0, y1 = 0;
                    bool ok = true;

                    // Mode delta: x0,y0
                    if (positionParams.Length == 2)
                    {
                        ok = int.TryParse(positionParams[0], out x0);
                        if (ok) ok = int.TryParse(positionParams[1], out y0);
                        if (ok)
                        {
                            // Two numbers give the top-left corner of a default 100 by 20 box,
                            // e.g. "30,40" becomes {30, 40, 130, 60}.
                            x1 = x0 + 100;
                            y1 = y0 + 20;
                        }
                    }
                    // Mode full: x0,y0,x1,y1
                    else if (positionParams.Length == 4)
                    {
                        ok = int.TryParse(positionParams[0], out x0);
                        if (ok) ok = int.TryParse(positionParams[1], out y0);
                        if (ok) ok = int.TryParse(positionParams[2], out x1);
                        if (ok) ok = int.TryParse(positionParams[3], out y1);
                    }
                    else
                    {
                        // Blank lines, lines with another number of commas and lines holding a
                        // non-integer are skipped without error.
                        ok = false;
                    }

                    if (ok)
                    {
                        fieldsPositionArray.Add(new int[4] { x0, y0, x1, y1 });
                    }
                }
            }
            return fieldsPositionArray;
        }

        /// <summary>
        /// Copy TRSFields.pdf into TRSResult.pdf
        /// Fill in the form fields
        /// Flatten the form (not editable any more)
        /// Add the charts
        /// Close the pdf file
        /// </summary>
        public string ReplacePdfForm()
        {
            Boolean status = false;
            // Overwrites any existing TRSResult.pdf in the user data folder.
            string fileName = string.Format("{0}\\MDENET_INI\\{1}", currentServer.SrvParams.BinDir, "TRSFields.pdf");
            string finalFileName = string.Format("{0}\\{1}", Globals.UserDataPath, "TRSResult.pdf");

            using (FileStream fileStream = new FileStream(fileName, FileMode.Open))
            {
                using (FileStream newFileStream = new FileStream(finalFileName, FileMode.Create))
                {
                    PdfReader reader = new PdfReader(fileStream);
                    PdfStamper stamper = new PdfStamper(reader, newFileStream);
                    AcroFields formStamper = stamper.AcroFields;

                    // Form fields

                    foreach (string key in formStamper.Fields.Keys)
                    {

                        // Every field in the form is visited, and any name outside header.Field0
                        // to header.Field16 is cleared to an empty string.
                        switch (key)
                        {
                            // Header
                            case "header.Field0":
                                formStamper.SetField(key, TrsTitle);
                                break;
                            case "header.Field1":
                                formStamper.SetField(key, DateFromLabel);
                                break;
                            case "header.Field2":
                                formStamper.SetField(key, DateFromValue);
                                break;
                            case "header.Field3":
                                formStamper.SetField(key, DateToLabel);
                                break;
                            case "header.Field4":
                                formStamper.SetField(key, DateToValue);
                                break;
                            case "header.Field5":
                                formStamper.SetField(key, DurationLabel);
                                break;
                            case "header.Field6":
                                formStamper.SetField(key, DurationValue);
                                break;
                            case "header.Field7":
                                formStamper.SetField(key, ObjectiveLabel);
                                break;
                            case "header.Field8":
                                formStamper.SetField(key, ObjectiveValue);
                                break;
                            case "header.Field9":
                                formStamper.SetField(key, DispoLabel);
                                break;
                            case "header.Field10":
                                formStamper.SetField(key, DispoValue);
                                break;
                            case "header.Field11":
                                formStamper.SetField(key, PerfLabel);
                                break;
                            case "header.Field12":
                                formStamper.SetField(key, PerfValue);
                                break;
                            case "header.Field13":
                                formStamper.SetField(key, QualityLabel);
                                break;
                            case "header.Field14":
                                formStamper.SetField(key, QualityValue);
                                break;
                            case "header.Field15":
                                formStamper.SetField(key, TrsLabel);
                                break;
                            case "header.Field16":
                                // Green when Trs reaches Objective, orange when a positive
                                // ObjectiveLow is reached, else red; e.g. with Objective 80 and
                                // Trs 70, ObjectiveLow 60 gives orange and ObjectiveLow 0 gives
                                // red.
                                formStamper.SetFieldProperty(key, "textcolor",
                                   Trs >= Objective ? BaseColor.Green : ObjectiveLow > 0 && Trs >= ObjectiveLow ? BaseColor.Orange : BaseColor.Red, null);
                                formStamper.SetField(key, TrsValue);
                                break;
                            default:
                                formStamper.SetField(key, string.Empty);
                                break;
                        }
                    }

                    // Filled fields become fixed page content when the stamper closes, so the
                    // result can no longer be edited.
                    stamper.FormFlattening = true;
                    stamper.PartialFormFlattening("field1");

                    // Charts images
                    int y = 842 - 140;
                    // y holds each row's top edge and y minus height its bottom, so the first row
                    // spans 702 down to 542.
                    int height = 160;
                    Chart chartTemp;

                    // Each chart is cloned at its render size, so the caller's Chart keeps its own
                    // Size; the pie is rendered at 350 by 210 and then scaled into a 255 by 160
                    // slot.
                    chartTemp = ChartCloneAndResize(ChColTrs, 300, height);
                    AddImage(reader, stamper, chartTemp, 20, y - height, 300, height);

                    chartTemp = ChartCloneAndResize(ChPieAll, 350, 210);
                    AddImage(reader, stamper, chartTemp, 320, y - height, 255, height);

                    // The second row starts 20 points below the first, at 522, and ends at 392.
                    y = y - 180;
                    height = 130;
                    if (showLossDetails)
                    {
                        chartTemp = ChartCloneAndResize(ChPieDOAPLossDetail, 245, height);

                        AddImage(reader, stamper, chartTemp, 20, y - height, 245, height);
                        chartTemp = ChartCloneAndResize(ChPieDOAILossDetail, 245, 130);
                        AddImage(reader, stamper, chartTemp, 250, y - height, 245, height);
                    }
                    else
                    {
                        chartTemp = ChartCloneAndResize(ChColMachine, 555, 130);
                        AddImage(reader, stamper, chartTemp, 20, y - height, 555, height);
                    }

                    // The third row starts at 392 with no gap and ends at 217; the fourth then
                    // runs from 197 down to 67.
                    y = y - 130;
                    height = 175;
                    chartTemp = ChartCloneAndResize(ChColTrsMachine, 555, height);
                    AddImage(reader, stamper, chartTemp, 20, y - height, 555, height);        // page elargie

                    y = y - 195;
                    height = 130;
                    chartTemp = ChartCloneAndResize(ChColTrsWeek, 555, height);
                    AddImage(reader, stamper, chartTemp, 20, y - height, 555, height);

                    // Closing the stamper applies the flattening and writes TRSResult.pdf while
                    // its stream is still open.
                    stamper.Close();
                    reader.Close();
                    status = true;
                }
            }

            if (status == false)
                return string.Empty;

            return finalFileName;
        }


        private Chart ChartCloneAndResize(Chart sourceChart, int width, int height)
        {
            // The chart is copied through its serialized form, and only Size differs from the
            // source.
            MemoryStream m = new MemoryStream();
            Chart targetChart = new Chart();
            sourceChart.Serializer.Save(m);
            targetChart.Serializer.Load(m);
            targetChart.Size = new System.Drawing.Size(width, height);

            return targetChart;
        }



        /// <summary>
        /// Check that the file is not blocked before
        /// </summary>
        internal Boolean ResultFileNotUsed()
        {
            bool noTRSResultFileErrors = true;
            FileStream fileStream = null;
            string finalFileName = string.Format("{0}\\{1}", Globals.UserDataPath, "TRSResult.pdf");
            try
            {
                // FileMode.Create creates TRSResult.pdf or truncates it to empty; any exception,
                // such as another process holding the file, makes the result false.
                fileStream = new FileStream(finalFileName, FileMode.Create);
            }
            catch
            {
                noTRSResultFileErrors = false;
            }
            finally
            {
                // The stream is closed at once, so the check leaves no handle that would block
                // ReplacePdfForm.
                if (fileStream != null)
                {
                    fileStream.Close();
                }
            }

            return noTRSResultFileErrors;
        }
    }
}
