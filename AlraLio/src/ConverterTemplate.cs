namespace AlraLio
{
    /// <summary>
    /// Rend une note à modèle en RTF : un libellé du modèle (fichier EvdeRexNote&lt;KeyCode&gt;.txt)
    /// et sa valeur par ligne. Sans fichier modèle, le texte stocké est rendu tel quel.
    /// </summary>
    internal class ConverterTemplate : ConverterForNote
    {
        public string Convert(NoteModel note)
        {
            RtfDocument rtf = new RtfDocument();
            TemplateNote template = TemplateNote.Build(note.NoteDB.Note, note.TypeKeyCode, note.Etat);
            if (template == null)
            {
                return rtf.AddText(note.NoteDB.Note).Rtf;
            }
            var labels = template.GetLabelLines();
            var contents = template.GetContentLines();
            for (int i = 0; i < labels.Count; i++)
            {
                if (labels[i].Length == 0 && contents[i].Length == 0) continue;
                rtf.AddControl("b").AddText(labels[i]).AddControl("b0").AddText(" " + contents[i]).AddControl("par");
            }
            return rtf.Rtf;
        }
    }
}
