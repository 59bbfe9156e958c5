// Stand-in for Microsoft.Office.Interop.PowerPoint (PowerPoint automation through COM; neither exists under
// Mono). Plain classes that `new` makes; a presentation is an Office Open XML file (.pptx, .ppsx) read with
// DocumentFormat.OpenXml (the binary .ppt can't be read by it, and it says so). SaveAs as HTML writes each
// slide's text in slide order.
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using DocumentFormat.OpenXml.Packaging;
using Microsoft.Office.Core;
using Drawing = DocumentFormat.OpenXml.Drawing;

namespace Microsoft.Office.Interop.PowerPoint
{
    public class Application
    {
        public Application()
        {
            Presentations = new Presentations();
        }

        public Presentations Presentations { get; private set; }

        /// <summary>
        /// Empty here, unlike PowerPoint's Quit, which ends the program; presentations left open
        /// stay in the list.
        /// </summary>
        public void Quit()
        {
        }
    }

    public class Presentations
    {
        private readonly List<Presentation> open = new List<Presentation>();

        /// <summary>The presentations opened and not yet closed.</summary>
        public int Count { get { return open.Count; } }

        /// <summary>
        /// ReadOnly, Untitled and WithWindow are ignored, and only the non-empty text of each
        /// slide's paragraphs is kept, unlike PowerPoint, which opens the whole presentation.
        /// </summary>
        public Presentation Open(string FileName, MsoTriState ReadOnly, MsoTriState Untitled, MsoTriState WithWindow)
        {
            var slides = new List<List<string>>();
            using (PresentationDocument document = PresentationDocument.Open(FileName, false))
            {
                PresentationPart part = document.PresentationPart;
                foreach (var slideId in part.Presentation.SlideIdList.Elements<DocumentFormat.OpenXml.Presentation.SlideId>())
                {
                    var slide = (SlidePart)part.GetPartById(slideId.RelationshipId);
                    slides.Add(slide.Slide.Descendants<Drawing.Paragraph>().Select(p => p.InnerText).Where(t => t.Length > 0).ToList());
                }
            }
            var presentation = new Presentation(this, Path.GetFileNameWithoutExtension(FileName), slides);
            open.Add(presentation);
            return presentation;
        }

        internal void Remove(Presentation presentation)
        {
            open.Remove(presentation);
        }
    }

    public class Presentation
    {
        private readonly Presentations owner;
        private readonly string name;
        private readonly List<List<string>> slides;

        internal Presentation(Presentations owner, string name, List<List<string>> slides)
        {
            this.owner = owner;
            this.name = name;
            this.slides = slides;
        }

        public void SaveAs(string FileName, PpSaveAsFileType FileFormat, MsoTriState EmbedTrueTypeFonts)
        {
            // PowerPoint saves in many formats; this stub throws for any but HTML.
            if (FileFormat != PpSaveAsFileType.ppSaveAsHTML)
                throw new System.NotSupportedException("This stand-in saves presentations as HTML only");
            var html = new StringBuilder("<html><head><meta charset=\"utf-8\"><title>")
                .Append(WebUtility.HtmlEncode(name)).Append("</title></head><body>\n");
            for (int i = 0; i < slides.Count; i++)
            {
                html.Append("<div style=\"border:1px solid gray;margin:8px;padding:8px\"><h4>").Append(i + 1).Append("</h4>\n");
                foreach (string text in slides[i])
                    html.Append("<p>").Append(WebUtility.HtmlEncode(text)).Append("</p>\n");
                html.Append("</div>\n");
            }
            File.WriteAllText(FileName, html.Append("</body></html>\n").ToString(), Encoding.UTF8);
        }

        /// <summary>Takes the presentation out of the application's open presentations.</summary>
        public void Close()
        {
            owner.Remove(this);
        }
    }

    public enum PpSaveAsFileType
    {
        ppSaveAsHTML = 12
    }
}
