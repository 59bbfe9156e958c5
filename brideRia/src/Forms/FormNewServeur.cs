/*
 * Both ShowDialog overloads set entreprise, serveur and saveToDb, then Show fills the two boxes.
 * On OK the base form calls Apply, which refuses an empty name or BinDir. It also refuses a name
 * or BinDir already used in the company, unless it equals the edited server's current value,
 * ignoring case. With saveToDb off, Apply only builds a new T_Serveur holding the edited values.
 * Otherwise it adds a new row or updates the existing one.
 */
using System.Linq;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Server name and BinDir. ShowDialog(TreeNode): a company node adds a server (saved, then
    /// loaded into the company), a server node changes it (saved). ShowDialog(T_Serveur,
    /// MainEntreprise) only returns the edited values; the caller applies them. ReturnedObject is
    /// the T_Serveur.
    /// </summary>
    public class FormNewServeur : FormNameEntry
    {
        private MainEntreprise entreprise;
        /// <summary>
        /// Null for a company node and for the T_Serveur overload.
        /// </summary>
        private MainServeur mainServeur;
        /// <summary>
        /// The row being edited; null means a new server is added.
        /// </summary>
        private T_Serveur serveur;
        private bool saveToDb;

        public T_Serveur ReturnedObject { get; private set; }

        public FormNewServeur() : base("FormNewServeur", "lNom", "lBinDir") { }

        public DialogResult ShowDialog(TreeNode node)
        {
            mainServeur = node.Tag as MainServeur;
            entreprise = mainServeur != null ? mainServeur.Entreprise : node.Tag as MainEntreprise;
            // The server row is reloaded by ServeurID from DbEntities, so Apply edits and saves
            // that entity.
            serveur = mainServeur != null ? Globals.DbConnector.DbEntities.T_Serveur.Where(s => s.ID == mainServeur.ServeurID).FirstOrDefault() : null;
            saveToDb = true;
            return Show(serveur);
        }

        public DialogResult ShowDialog(T_Serveur aServeur, MainEntreprise anEntreprise)
        {
            entreprise = anEntreprise;
            serveur = aServeur;
            saveToDb = false;
            return Show(serveur);
        }

        private DialogResult Show(T_Serveur aServeur)
        {
            TextBoxes[0].Text = aServeur != null ? aServeur.Name : string.Empty;
            TextBoxes[1].Text = aServeur != null ? aServeur.BinDir : string.Empty;
            return ShowDialog();
        }

        protected override bool Apply()
        {
            string name = TextBoxes[0].Text.Trim();
            string binDir = TextBoxes[1].Text.Trim();
            if (name.Length == 0 || binDir.Length == 0)
                return Refuse(Globals.Lang.GetMsg("msg_NameEmpty"));
            if ((serveur == null || !serveur.Name.Equals(name, System.StringComparison.OrdinalIgnoreCase)) && entreprise.ServeurExistsByName(name))
                return Refuse(Globals.Lang.GetMsg("msg_NameExists", name));
            // When editing a server whose BinDir is "D:\Bin", keeping "d:\bin" passes without
            // ServeurExistsByBinDir being asked.
            if ((serveur == null || !serveur.BinDir.Equals(binDir, System.StringComparison.OrdinalIgnoreCase)) && entreprise.ServeurExistsByBinDir(binDir))
                return Refuse(Globals.Lang.GetMsg("msg_NameExists", binDir));
            if (!saveToDb)
            {
                // The edited entity is left untouched; the copy keeps its ID and Position. This
                // path reads serveur, so it needs a non-null server.
                ReturnedObject = new T_Serveur { ID = serveur.ID, Name = name, BinDir = binDir, Position = serveur.Position };
                return true;
            }
            if (serveur == null)
            {
                T_Serveur added = entreprise.AddServeur(name, binDir);
                if (added == null)
                    return false;
                // The server joins the company's list only once AddServeur has returned the new
                // row.
                entreprise.ServeurList.Add(new MainServeur(added, entreprise));
                ReturnedObject = added;
                return true;
            }
            serveur.Name = name;
            serveur.BinDir = binDir;
            if (!Globals.DbManager.ModifyObject(serveur))
                return false;
            // Only the name is copied to the MainServeur, and only after the save succeeds.
            mainServeur.Name = name;
            ReturnedObject = serveur;
            return true;
        }
    }
}
