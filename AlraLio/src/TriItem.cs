/*
 * Plain data class with settable properties and no logic; every value is set by its callers.
 */
namespace AlraLio
{
    public class TriItem
    {
        public int ID { get; set; }
        public int NivImportance { get; set; }
        public bool IsAll { get; set; }
        public string Titre { get; set; }
        public string Destinataire { get; set; }
        public string Createur { get; set; }
        public string Code { get; set; }
    }
}
