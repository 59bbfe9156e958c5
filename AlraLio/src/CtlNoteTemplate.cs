using System.Collections.Generic;
using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// Saisie d'une note à modèle : un libellé et une zone de texte par ligne du modèle.
    /// ReadData rend les valeurs, séparées par "\n" comme TemplateNote les relit.
    /// </summary>
    public class CtlNoteTemplate : UserControl
    {
        private readonly TableLayoutPanel table = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, AutoScroll = true };
        private readonly List<TextBox> values = new List<TextBox>();

        public CtlNoteTemplate()
        {
            table.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            Controls.Add(table);
        }

        internal void SetData(TemplateNote template)
        {
            table.Controls.Clear();
            values.Clear();
            if (template == null) return;
            List<string> labels = template.GetLabelLines();
            List<string> contents = template.GetContentLines();
            for (int i = 0; i < labels.Count; i++)
            {
                TextBox tb = new TextBox { Text = contents[i], Dock = DockStyle.Fill };
                values.Add(tb);
                if (labels[i].Length == 0) continue; // unused line of the template (padded to ten): no field shown
                table.Controls.Add(new Label { Text = labels[i], AutoSize = true }, 0, i);
                table.Controls.Add(tb, 1, i);
            }
        }

        public string ReadData()
        {
            List<string> lines = new List<string>(values.Count);
            foreach (TextBox tb in values)
            {
                lines.Add(tb.Text);
            }
            return string.Join(TemplateNote.RETURN, lines);
        }
    }
}
