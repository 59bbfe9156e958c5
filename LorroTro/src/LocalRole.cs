namespace LorroTro
{
    /// <summary>A user role as listed in FormUserUserRole's role box.</summary>
    internal class LocalRole
    {
        public int ID { get; set; }
        public string Name { get; set; }

        public override string ToString()
        {
            return Name;
        }
    }

    /// <summary>A cost centre (organisation tree node) as listed in FormUserUserRole.</summary>
    internal class LocalCentreCouts : LocalRole
    {
    }

    /// <summary>A cost centre with the user's link on it (IDCentreCouts = 0: no link).</summary>
    internal class LocalIntervenantCentreCouts : LocalRole
    {
        public int IDCentreCouts { get; set; }
    }
}
