namespace brideRia
{
    /// <summary>
    /// Elément de la configuration hiérarchique (atelier ou machine)
    /// </summary>
    public class HierarchicalElement
    {
        public string Name { get; set; }

        public string Detail { get; set; }

        public string Parent { get; set; }
    }
}
