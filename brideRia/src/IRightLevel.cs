namespace brideRia
{
    /// <summary>
    /// Interface <see cref="IRightLevel"/> gérant le niveau de droit, l'affichage et l'accès aux différents onglets des utilisateurs (iCAM, iAR, Maintenance, Production)
    /// </summary>
    public interface IRightLevel
    {
        /// <summary>
        /// iCAM =2, plus les fonctions en plus de bas niveau.
        /// </summary>
        int IcaRightLevel { get; set; }
        /// <summary>
        /// Gestion des utilisateurs = iCAM =2, plus les fonctions en plus de bas niveau.
        /// </summary>
        int UsrRightLevel { get; set; }
        /// <summary>
        /// iCom Utilisateur = 0, iCom Administrateur = 1, iCom Super Admin = 2, plus les fonctions en plus de bas niveau
        /// </summary>
        int ComRightLevel { get; set; }
        /// <summary>
        /// Lecture Seule =0, Lecture/Ecriture =1, Administrateur =2, Super Administrateur =3, plus les fonctions en plus de bas niveau.
        /// </summary>
        int DncRightLevel { get; set; }
        /// <summary>
        /// Lecture Seule =0, Lecture/Ecriture =1, Administrateur =2, Super Administrateur =3, plus les fonctions en plus de bas niveau.
        /// </summary>
        int MdeRightLevel { get; set; }
        /// <summary>
        /// Lecture Seule =0, Lecture/Ecriture =1, Administrateur =2, Super Administrateur =3, plus les fonctions en plus de bas niveau.
        /// </summary>
        int MmsRightLevel { get; set; }
        /// <summary>
        /// Lecture Seule =0, Lecture/Ecriture =1, Administrateur =2, Super Administrateur =3, plus les fonctions en plus de bas niveau.
        /// </summary>
        int TmsRightLevel { get; set; }
        /// <summary>
        /// Lecture Seule =0, Lecture/Ecriture =1, Administrateur =2, Super Administrateur =3, plus les fonctions en plus de bas niveau.
        /// </summary>
        int IdbRightLevel { get; set; }
        /// <summary>
        /// Affichage de l'onglet iCAM et les onglets DNCNET, MDENET, DRADENOR en fonction des droits sur les machines
        /// </summary>
        bool IsVisible { get; }
    }
}
