/*
 * Both ShowDialog overloads fill the shared fields and the name box before the modal dialog opens.
 * When OK closes it, the base form's closing handler calls Apply, which reads those fields to
 * decide what to create or rename. An empty name is refused. A name that already exists is refused
 * unless it equals the item's current name, ignoring case. When a save step fails, Apply returns
 * false, so the dialog stays open.
 */
using System.Linq;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Name of a workshop or personal group. ShowDialog(TreeNode): a server node adds a workshop,
    /// a company node (personal tree) adds a personal group, a workshop or personal group node
    /// renames it; each is saved and kept in the company's lists, and ReturnedObject is the
    /// MainAtelier or MainGroupePerso. ShowDialog(MainEntreprise, serveurID, T_Atelier) only
    /// renames the given T_Atelier; the caller saves it.
    /// </summary>
    public class FormNewAtelierGroupe : FormNameEntry
    {
        private MainEntreprise entreprise;
        /// <summary>
        /// The Tag of the tree node. Its runtime type picks the branch in Apply, and it stays null
        /// when the T_Atelier overload is used.
        /// </summary>
        private object target;
        private MainServeur serveur;
        /// <summary>
        /// Set only through the T_Atelier overload. When set, Apply takes this path before looking
        /// at target.
        /// </summary>
        private T_Atelier dbAtelier;

        /// <summary>
        /// Stays null when the T_Atelier overload is used or the dialog is cancelled.
        /// </summary>
        public object ReturnedObject { get; private set; }

        public FormNewAtelierGroupe() : base("FormNewAtelierGroupe", "lNom") { }

        public DialogResult ShowDialog(TreeNode node)
        {
            target = node.Tag;
            if (target is MainServeur)
            {
                serveur = (MainServeur)target;
                entreprise = serveur.Entreprise;
            }
            else if (target is MainAtelier)
            {
                serveur = ((MainAtelier)target).Serveur;
                entreprise = ((MainAtelier)target).Entreprise;
                TextBoxes[0].Text = ((MainAtelier)target).Name;
            }
            else if (target is MainGroupePerso)
            {
                entreprise = ((MainGroupePerso)target).Entreprise;
                TextBoxes[0].Text = ((MainGroupePerso)target).Name;
            }
            else
            {
                // A company node, or any Tag that is not one of the types above, lands here. A Tag
                // that is not a MainEntreprise leaves entreprise null, and serveur is not set on
                // this path.
                entreprise = target as MainEntreprise;
            }
            return ShowDialog();
        }

        public DialogResult ShowDialog(MainEntreprise anEntreprise, int serveurID, T_Atelier atelier)
        {
            entreprise = anEntreprise;
            // Null when no server of the company has that ID.
            serveur = entreprise.ServeurList.Where(s => s.ServeurID == serveurID).FirstOrDefault();
            dbAtelier = atelier;
            TextBoxes[0].Text = atelier.Name;
            return ShowDialog();
        }

        protected override bool Apply()
        {
            // Trimming makes a name of only spaces count as empty, and the trimmed text is what
            // gets stored.
            string name = TextBoxes[0].Text.Trim();
            if (name.Length == 0)
                return Refuse(Globals.Lang.GetMsg("msg_NameEmpty"));
            // Workshop names are checked against the server's workshops, personal group names
            // against the company's groups.
            bool isAtelier = dbAtelier != null || target is MainServeur || target is MainAtelier;
            string oldName = dbAtelier != null ? dbAtelier.Name : (target as MainObject)?.Name;
            bool exists = isAtelier ? serveur.AtelierExists(name) : entreprise.GroupePersoExists(name);
            // A match with the current name passes, so renaming "Lathe" to "LATHE" is accepted
            // even though the exists check finds it.
            if (exists && !name.Equals(oldName, System.StringComparison.OrdinalIgnoreCase))
                return Refuse(Globals.Lang.GetMsg("msg_NameExists", name));
            // Only the in-memory entity changes here; nothing is saved to the database.
            if (dbAtelier != null)
            {
                dbAtelier.Name = name;
                return true;
            }
            if (target is MainServeur)
            {
                // The new workshop's position is one past the current count, so a server with 3
                // workshops gets position 4. A null result keeps the dialog open and shows no
                // message from here.
                T_Atelier added = serveur.AddAtelier(name, serveur.AtelierList.Count + 1);
                if (added == null)
                    return false;
                MainAtelier atelier = new MainAtelier(entreprise, serveur, added);
                entreprise.AtelierList.Add(atelier);
                ReturnedObject = atelier;
            }
            else if (target is MainAtelier)
            {
                MainAtelier atelier = (MainAtelier)target;
                // The row is reloaded from DbEntities by AtelierID and saved. The MainAtelier is
                // renamed only after the save succeeds, so a failed save leaves the shown name
                // unchanged.
                T_Atelier t_Atelier = Globals.DbConnector.DbEntities.T_Atelier.Where(atl => atl.ID == atelier.AtelierID).FirstOrDefault();
                t_Atelier.Name = name;
                if (!Globals.DbManager.ModifyObject(t_Atelier))
                    return false;
                atelier.Name = name;
                ReturnedObject = atelier;
            }
            else if (target is MainGroupePerso)
            {
                MainGroupePerso groupe = (MainGroupePerso)target;
                groupe.DbGroupePerso.Name = name;
                if (!Globals.DbManager.ModifyObject(groupe.DbGroupePerso))
                    return false;
                // The in-memory group is renamed only after ModifyObject succeeds.
                groupe.Name = name;
                ReturnedObject = groupe;
            }
            else
            {
                // Reached for a company node, where a new personal group is added to that company.
                T_GroupePerso added = entreprise.AddGroupePerso(name);
                if (added == null)
                    return false;
                MainGroupePerso groupe = new MainGroupePerso(added, entreprise);
                entreprise.GroupePersoList.Add(groupe);
                ReturnedObject = groupe;
            }
            return true;
        }
    }
}
