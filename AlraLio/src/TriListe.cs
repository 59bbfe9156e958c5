/*
 * Builds a flat, sortable projection of a list of notes and remembers the last sort key and
 * direction. Assigning Liste rebuilds the projection in source order, and each later TriCle call
 * rebuilds it again from fListe before sorting by the chosen key. Calling TriCle twice in a row
 * with the same key flips ascending to descending, while a new key or a third call restarts
 * ascending. SortedListe stays null until Liste is set or TriCle is called.
 */
using brideRia;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace AlraLio
{
    public class TriListe
    {
        /// <summary>
        /// Projection handed to callers; each successful TriCle call replaces it with a new list
        /// instead of editing it in place.
        /// </summary>
        List<TriItem>   fSortedListe;
        /// <summary>
        /// Source notes; every TriCle call projects from this list, so sorting never reorders it.
        /// </summary>
        List<T_Note>    fListe;
        /// <summary>
        /// Key and direction of the last sort. They survive TriCle(null) and Liste assignments, so
        /// they decide whether the next call on the same key goes descending.
        /// </summary>
        Tri?            fCleTrie;
        SortOrder       fSens;
        public List<TriItem> SortedListe { get { return fSortedListe;} }
        public SortOrder Sens { get { return fSens; } }
        public Tri? CleTrie { get { return fCleTrie; } }
        public List<brideRia.T_Note> Liste
        {
            get { return fListe; }
            set 
            { 
                fListe = value;
                // Rebuilds the projection unsorted, but leaves the previous sort key and direction
                // in place.
                TriCle(null);
            }
        }

        /// <summary>
        /// Each value selects one TriItem column: Titre, Createur, Destinataire, NivImportance or
        /// IsAll.
        /// </summary>
        public enum    Tri { titre, createur, destinataire, importance, all }

        public TriListe()
        {
            fListe      = new List<T_Note>();
            fCleTrie    = null;
            fSens       = SortOrder.None;
        }

        /// <summary>
        /// Rebuilds SortedListe from fListe, then sorts it only when cle is not null. Example:
        /// titre, then titre again gives descending, and a third titre or any other key gives
        /// ascending.
        /// </summary>
        public void TriCle(Tri? cle)
        {
            try
            {
                // Copies the displayed fields of each note. A note whose T_Type is null throws
                // here, and the catch leaves the previous SortedListe in place.
                fSortedListe = (from note in fListe select new TriItem
                {
                    ID              = note.ID,              
                    NivImportance   = note.NivImportance,   
                    IsAll           = note.IsAll,           
                    Titre           = note.Titre,           
                    Code            = note.T_Type.Code,            
                    Destinataire    = "",
                    Createur        = GetUserName(note.T_User_Createur),
                }).ToList();

                if ( cle != null )
                {
                    switch (cle)
                    {
                        case Tri.titre:
                            // Goes descending only when the previous sort was ascending on this
                            // same key; in every other case, including after a descending sort, it
                            // goes ascending.
                            if (( fSens == SortOrder.Ascending ) && ( fCleTrie == Tri.titre ))
                            {
                                fSortedListe  = (from note in fSortedListe orderby note.Titre descending select note).ToList(); fSens = SortOrder.Descending ;
                            }
                            else { fSortedListe  = (from note in fSortedListe orderby note.Titre                 select note).ToList(); fSens = SortOrder.Ascending; }
                            fCleTrie = Tri.titre;
                            break;
                        case Tri.createur:
                            if (( fSens == SortOrder.Ascending ) && ( fCleTrie == Tri.createur ))
                            {
                                fSortedListe  = (from note in fSortedListe orderby note.Createur descending select note).ToList(); fSens = SortOrder.Descending ;
                            }
                            else { fSortedListe  = (from note in fSortedListe orderby note.Createur              select note).ToList(); fSens = SortOrder.Ascending; }
                            fCleTrie = Tri.createur;
                            break;
                        // Destinataire is always the empty string, so LINQ's stable orderby keeps
                        // the projection in source order in both directions.
                        case Tri.destinataire:
                            if (( fSens == SortOrder.Ascending ) && ( fCleTrie == Tri.destinataire ))
                            {
                                fSortedListe  = (from note in fSortedListe orderby note.Destinataire descending select note).ToList(); fSens = SortOrder.Descending ;
                            }
                            else { fSortedListe  = (from note in fSortedListe orderby note.Destinataire              select note).ToList(); fSens = SortOrder.Ascending; }
                            fCleTrie = Tri.destinataire;
                            break;
                        case Tri.importance:
                            if (( fSens == SortOrder.Ascending ) && ( fCleTrie == Tri.importance ))
                            {
                                fSortedListe  = (from note in fSortedListe orderby note.NivImportance descending select note).ToList(); fSens = SortOrder.Descending ;
                            }
                            else { fSortedListe  = (from note in fSortedListe orderby note.NivImportance              select note).ToList(); fSens = SortOrder.Ascending; }
                            fCleTrie = Tri.importance;
                            break;
                        // Sorts on IsAll with the same ascending and descending toggle as the
                        // other keys.
                        case Tri.all:
                            if (( fSens == SortOrder.Ascending ) && ( fCleTrie == Tri.all ))
                            {
                                fSortedListe  = (from note in fSortedListe orderby note.IsAll descending select note).ToList(); fSens = SortOrder.Descending ;
                            }
                            else { fSortedListe  = (from note in fSortedListe orderby note.IsAll              select note).ToList(); fSens = SortOrder.Ascending; }
                            fCleTrie = Tri.all;
                            break;
                    }
                }
            }
            catch { }
        }

        /// <summary>
        /// Returns the literal text "NULL" for a missing creator, so those notes sort by that text
        /// among the real user names.
        /// </summary>
        private string GetUserName(T_User user)
        {
            if (user == null) return "NULL";
            return user.Utilisateur;
        }
    }
}
