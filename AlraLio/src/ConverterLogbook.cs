namespace AlraLio
{
    /// <summary>
    /// Rend le journal de bord d'une note (XML stocké dans T_Note.Note) en RTF : pour chaque entrée,
    /// l'équipe et sa plage, l'horodatage et l'utilisateur, puis les lignes saisies.
    /// </summary>
    internal class ConverterLogbook : ConverterForNote
    {
        public string Convert(NoteModel note)
        {
            Logbook logbook = new Logbook();
            logbook.XmlRead(note.NoteDB.Note);
            RtfDocument rtf = new RtfDocument();
            foreach (Logbook.LogbookEntry entry in logbook.Entries)
            {
                if (entry.TeamData != null)
                {
                    rtf.AddControl("b").AddText(string.Format("{0} {1} ({2:g} - {3:g})", entry.TeamData.GroupName, entry.TeamData.TeamNr, entry.TeamData.FromDate, entry.TeamData.ToDate)).AddControl("b0").AddControl("par");
                }
                rtf.AddControl("i").AddText(string.Format("{0:g} {1}", entry.Timestamp, entry.User)).AddControl("i0").AddControl("par");
                foreach (string line in entry.GetLines())
                {
                    rtf.AddText(line).AddControl("par");
                }
                rtf.AddControl("par");
            }
            return rtf.Rtf;
        }
    }
}
