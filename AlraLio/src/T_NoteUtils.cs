/*
 * Compares two T_Note entities field by field. Two nulls are equal and one null is not; otherwise
 * eleven scalar fields, from ID to TypeEnvoi, must all match through object.Equals, which also
 * handles null strings and nullable values.
 */
using System;

namespace AlraLio
{
    internal static class T_NoteUtils
    {
        public static bool EqualsToNote(brideRia.T_Note note, brideRia.T_Note otherNote)
        {
            if (note == null && otherNote == null)
            {
                return true;
            
            }
            if (note == null || otherNote == null)
            {
                return false;
            }          
            
            // Related entities such as the note type and the recipients are not compared.
            return object.Equals(note.ID, otherNote.ID) &&
                    object.Equals(note.DateCreation, otherNote.DateCreation) &&
                    object.Equals(note.Destination, otherNote.Destination) &&
                    object.Equals(note.HeureAlarme, otherNote.HeureAlarme) &&
                    object.Equals(note.IsAll, otherNote.IsAll) && 
                    object.Equals(note.IsSend, otherNote.IsSend) &&
                    object.Equals(note.NivImportance, otherNote.NivImportance) &&
                    object.Equals(note.Note, otherNote.Note) &&
                    object.Equals(note.Titre, otherNote.Titre) &&
                    object.Equals(note.TypeAlarme, otherNote.TypeAlarme) &&
                    object.Equals(note.TypeEnvoi, otherNote.TypeEnvoi);
        }
    }
}
