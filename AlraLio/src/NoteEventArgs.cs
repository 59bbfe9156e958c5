/*
 * Event data carrying a note model and its edit state, both set at construction and exposed
 * read-only.
 */
using System;

namespace AlraLio
{
	public sealed class NoteEventArgs : EventArgs
	{
		private readonly NoteModel noteModel;
		private readonly Etat etatEdition;

		public NoteEventArgs(NoteModel noteModel, Etat etatEdition)
		{
			this.noteModel = noteModel;
			this.etatEdition = etatEdition;
		}

		public NoteModel Note
		{
			get
			{
				return noteModel;
			}
		}

		public Etat EtatEdition
		{
			get
			{
				return etatEdition;
			}
		}
	}
}
