namespace brideRia
{
    /// <summary>
    /// Interface <see cref="IPoolMachines"/> pour la classe <c>ListMachines</c>
    /// </summary>
    public interface IPoolMachines
    {
        /// <summary>
        /// Liste des machines contenues dans l'atelier ou le groupe perso
        /// </summary>
        ListMachines Machines { get; }

        /// <summary>
        /// Identifier of the container in text form.
        /// </summary>
        string StrId { get; }

        /// <summary>
        /// Ajoute une machine dans la liste des machines de l'atelier ou du groupe perso
        /// </summary>
        /// <param name="aMachine">Objet de type <see cref="MainMachine"/>, machine à ajouter</param>
        /// <returns>Vrai si la machine a pu être ajoutée, faux sinon</returns>
        bool AddMachine(MainMachine aMachine);

        /// <summary>
        /// Supprime une machine de l'atelier ou du groupe perso
        /// </summary>
        /// <param name="aMachine">Objet de type <see cref="MainMachine"/>, machine à supprimer</param>
        bool RemoveMachine(MainMachine aMachine);
    }
}
