/*
 * ShowDialog stores the company and pre-fills its name. On OK, Apply either adds a new
 * T_Entreprise row or reloads the company's row by EntrepriseID and saves the new name. Only after
 * a successful save are the MainEntreprise and Globals.EntrepriseName updated. A failed add or
 * save keeps the dialog open.
 */
using System.Linq;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Creates the company (no company yet: ShowDialog(null)) or renames the given MainEntreprise.
    /// ReturnedObject is the new T_Entreprise or the renamed MainEntreprise.
    /// </summary>
    public class FormNewEntreprise : FormNameEntry
    {
        private MainEntreprise entreprise;

        public object ReturnedObject { get; private set; }

        public FormNewEntreprise() : base("FormNewEntreprise", "lNom") { }

        public DialogResult ShowDialog(object anEntreprise)
        {
            // Any argument that is not a MainEntreprise, not only null, leads to the create path.
            entreprise = anEntreprise as MainEntreprise;
            TextBoxes[0].Text = entreprise != null ? entreprise.Name : string.Empty;
            return ShowDialog();
        }

        protected override bool Apply()
        {
            string name = TextBoxes[0].Text.Trim();
            if (name.Length == 0)
                return Refuse(Globals.Lang.GetMsg("msg_NameEmpty"));
            if (entreprise == null)
            {
                T_Entreprise ent = new T_Entreprise { Name = name };
                if (!Globals.DbManager.AddObject(ent))
                    return false;
                // The new row is returned as is; no MainEntreprise is built here.
                ReturnedObject = ent;
                return true;
            }
            T_Entreprise dbEntreprise = Globals.DbConnector.DbEntities.T_Entreprise.Where(ent => ent.ID == entreprise.EntrepriseID).FirstOrDefault();
            dbEntreprise.Name = name;
            if (!Globals.DbManager.ModifyObject(dbEntreprise))
                return false;
            entreprise.Name = name;
            Globals.EntrepriseName = name;
            ReturnedObject = entreprise;
            return true;
        }
    }
}
