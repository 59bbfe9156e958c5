// Part of the stand-in for Microsoft.Office.Interop.Word (no Word under Mono): writes a document held by the
// stand-in as an Office Open XML file (.docx) and turns a .docx into HTML, with DocumentFormat.OpenXml.
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Microsoft.Office.Interop.Word
{
    internal static class WordFile
    {
        /// <summary>Opening fails here, as in Word, when the file is not a document this stand-in reads.</summary>
        internal static void CheckReadable(string path)
        {
            // Only an Office Open XML package opens here, so .doc, .rtf, HTML and plain-text files
            // fail in this stub, whereas Word opens all of them.
            using (WordprocessingDocument.Open(path, false))
            {
            }
        }

        /// <summary>The template's content (if any), then the tables, then the paragraphs; page setup and footer last.</summary>
        internal static byte[] Write(Document document)
        {
            var stream = new MemoryStream();
            if (document.Template != null)
            {
                byte[] template = File.ReadAllBytes(document.Template);
                stream.Write(template, 0, template.Length);
            }
            using (WordprocessingDocument file = document.Template != null
                ? WordprocessingDocument.Open(stream, true)
                : WordprocessingDocument.Create(stream, WordprocessingDocumentType.Document))
            {
                file.ChangeDocumentType(WordprocessingDocumentType.Document);
                MainDocumentPart main = file.MainDocumentPart ?? file.AddMainDocumentPart();
                if (main.Document == null)
                    main.Document = new W.Document(new W.Body());
                W.Body body = main.Document.Body;
                foreach (W.SectionProperties old in body.Elements<W.SectionProperties>().ToList())
                    old.Remove();
                // All tables are written ahead of all paragraphs, whatever order they were added
                // in, whereas Word keeps content in document order.
                foreach (Table table in document.Tables.List)
                    body.Append(TableOf(document, table));
                foreach (Paragraph paragraph in document.Paragraphs)
                    body.Append(ParagraphOf(paragraph));
                body.Append(SectionOf(document, main));
                if (document.Font.Name != null || document.Font.Size > 0)
                    SetFont(main, document.Font);
                main.Document.Save();
            }
            return stream.ToArray();
        }

        internal static string ToHtml(byte[] docx, string name)
        {
            // Only the text of paragraphs and table cells reaches this HTML; fonts, colours,
            // borders, shading and the footer are dropped, whereas Word's HTML save keeps the
            // formatting.
            var html = new StringBuilder("<html><head><meta charset=\"utf-8\"><title>")
                .Append(WebUtility.HtmlEncode(name)).Append("</title></head><body>\n");
            using (var stream = new MemoryStream(docx))
            using (WordprocessingDocument file = WordprocessingDocument.Open(stream, false))
            {
                foreach (OpenXmlElement block in file.MainDocumentPart.Document.Body.ChildElements)
                {
                    if (block is W.Paragraph)
                        html.Append("<p>").Append(WebUtility.HtmlEncode(block.InnerText)).Append("</p>\n");
                    else if (block is W.Table)
                    {
                        html.Append("<table border=\"1\" cellspacing=\"0\">\n");
                        foreach (W.TableRow row in block.Elements<W.TableRow>())
                        {
                            html.Append("<tr>");
                            foreach (W.TableCell cell in row.Elements<W.TableCell>())
                                html.Append("<td>").Append(string.Join("<br>", cell.Elements<W.Paragraph>().Select(p => WebUtility.HtmlEncode(p.InnerText)))).Append("</td>");
                            html.Append("</tr>\n");
                        }
                        html.Append("</table>\n");
                    }
                }
            }
            return html.Append("</body></html>\n").ToString();
        }

        private static W.Table TableOf(Document document, Table table)
        {
            int columnWidth = (int)(document.TextWidth * 20 / table.Columns);
            var grid = new W.TableGrid();
            for (int i = 0; i < table.Columns; i++)
                grid.Append(new W.GridColumn { Width = columnWidth.ToString() });
            var borders = new W.TableBorders();
            AppendBorder(borders, table.Borders, WdBorderType.wdBorderTop, new W.TopBorder());
            AppendBorder(borders, table.Borders, WdBorderType.wdBorderLeft, new W.LeftBorder());
            AppendBorder(borders, table.Borders, WdBorderType.wdBorderBottom, new W.BottomBorder());
            AppendBorder(borders, table.Borders, WdBorderType.wdBorderRight, new W.RightBorder());
            AppendBorder(borders, table.Borders, WdBorderType.wdBorderHorizontal, new W.InsideHorizontalBorder());
            AppendBorder(borders, table.Borders, WdBorderType.wdBorderVertical, new W.InsideVerticalBorder());
            var result = new W.Table(new W.TableProperties(new W.TableWidth { Width = "5000", Type = W.TableWidthUnitValues.Pct }, borders), grid);
            foreach (Row row in table.RowList)
            {
                var tableRow = new W.TableRow();
                foreach (Cell cell in row.CellList)
                {
                    var properties = new W.TableCellProperties(new W.TableCellWidth { Width = (columnWidth * cell.Span).ToString(), Type = W.TableWidthUnitValues.Dxa });
                    if (cell.Span > 1)
                        properties.Append(new W.GridSpan { Val = cell.Span });
                    var tableCell = new W.TableCell(properties);
                    foreach (Paragraph paragraph in cell.Paragraphs)
                        tableCell.Append(ParagraphOf(paragraph));
                    if (cell.Paragraphs.Count == 0)
                        tableCell.Append(new W.Paragraph());
                    tableRow.Append(tableCell);
                }
                result.Append(tableRow);
            }
            return result;
        }

        private static W.Paragraph ParagraphOf(Paragraph paragraph)
        {
            var properties = new W.ParagraphProperties();
            var borders = new W.ParagraphBorders();
            AppendBorder(borders, paragraph.Borders, WdBorderType.wdBorderTop, new W.TopBorder { Space = (uint)paragraph.Borders.DistanceFromTop });
            AppendBorder(borders, paragraph.Borders, WdBorderType.wdBorderLeft, new W.LeftBorder { Space = (uint)paragraph.Borders.DistanceFromLeft });
            AppendBorder(borders, paragraph.Borders, WdBorderType.wdBorderBottom, new W.BottomBorder { Space = (uint)paragraph.Borders.DistanceFromBottom });
            AppendBorder(borders, paragraph.Borders, WdBorderType.wdBorderRight, new W.RightBorder { Space = (uint)paragraph.Borders.DistanceFromRight });
            if (borders.HasChildren)
                properties.Append(borders);
            if (paragraph.Shading.BackgroundPatternColor != (int)WdColor.wdColorAutomatic)
                properties.Append(new W.Shading { Val = W.ShadingPatternValues.Clear, Color = "auto", Fill = Hex(paragraph.Shading.BackgroundPatternColor) });

            var run = new W.Run();
            var font = new W.RunProperties();
            if (paragraph.Font.Name != null)
                font.Append(new W.RunFonts { Ascii = paragraph.Font.Name, HighAnsi = paragraph.Font.Name });
            if (paragraph.Font.Color != (int)WdColor.wdColorAutomatic)
                font.Append(new W.Color { Val = Hex(paragraph.Font.Color) });
            if (paragraph.Font.Size > 0)
                font.Append(new W.FontSize { Val = ((int)(paragraph.Font.Size * 2)).ToString() });
            if (font.HasChildren)
                run.Append(font);
            run.Append(new W.Text(paragraph.Text) { Space = SpaceProcessingModeValues.Preserve });
            return new W.Paragraph(properties, run);
        }

        private static void AppendBorder(OpenXmlElement borders, Borders source, WdBorderType side, W.BorderType border)
        {
            if (!source.Sides.TryGetValue(side, out Border set) || set.LineStyle != WdLineStyle.wdLineStyleSingle)
                return;
            border.Val = W.BorderValues.Single;
            border.Size = (uint)set.LineWidth;
            border.Color = set.Color == (int)WdColor.wdColorAutomatic ? "auto" : Hex(set.Color);
            borders.Append(border);
        }

        private static W.SectionProperties SectionOf(Document document, MainDocumentPart main)
        {
            var section = new W.SectionProperties();
            if (document.Sections[1].FootersOf.Primary.PageNumbers.Shown)
            {
                FooterPart footer = main.AddNewPart<FooterPart>();
                footer.Footer = new W.Footer(new W.Paragraph(
                    new W.ParagraphProperties(new W.Justification { Val = W.JustificationValues.Center }),
                    new W.SimpleField(new W.Run(new W.Text("1"))) { Instruction = " PAGE " }));
                section.Append(new W.FooterReference { Type = W.HeaderFooterValues.Default, Id = main.GetIdOfPart(footer) });
            }
            PageSetup page = document.PageSetup;
            bool landscape = page.Orientation == WdOrientation.wdOrientLandscape;
            uint width = (uint)(PageSetup.PaperWidth * 20), height = (uint)(PageSetup.PaperHeight * 20);
            section.Append(new W.PageSize { Width = landscape ? height : width, Height = landscape ? width : height, Orient = landscape ? W.PageOrientationValues.Landscape : W.PageOrientationValues.Portrait });
            section.Append(new W.PageMargin
            {
                Top = (int)(page.TopMargin * 20), Bottom = (int)(page.BottomMargin * 20),
                Left = (uint)(page.LeftMargin * 20), Right = (uint)(page.RightMargin * 20),
                Header = 720, Footer = 720, Gutter = 0
            });
            return section;
        }

        private static void SetFont(MainDocumentPart main, Font font)
        {
            StyleDefinitionsPart styles = main.StyleDefinitionsPart ?? main.AddNewPart<StyleDefinitionsPart>();
            if (styles.Styles == null)
                styles.Styles = new W.Styles();
            W.DocDefaults defaults = styles.Styles.DocDefaults ?? styles.Styles.PrependChild(new W.DocDefaults());
            var run = new W.RunPropertiesBaseStyle();
            if (font.Name != null)
                run.Append(new W.RunFonts { Ascii = font.Name, HighAnsi = font.Name });
            if (font.Size > 0)
                run.Append(new W.FontSize { Val = ((int)(font.Size * 2)).ToString() });
            defaults.RunPropertiesDefault?.Remove();
            defaults.PrependChild(new W.RunPropertiesDefault(run));
            styles.Styles.Save();
        }

        /// <summary>Word's colour numbers hold red in the low byte: RRGGBB for the file.</summary>
        private static string Hex(int color)
        {
            return string.Format("{0:X2}{1:X2}{2:X2}", color & 0xFF, (color >> 8) & 0xFF, (color >> 16) & 0xFF);
        }
    }
}
