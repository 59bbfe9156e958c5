/*
 * Declares two contracts: previewing a file by path, and turning a note into a string.
 */
using System;

namespace AlraLio
{
    public interface IPreview
    {
        void Preview(string path);
    }

    internal interface ConverterForNote
    {
        string Convert(NoteModel note);
    }
}
