/*
 * Declares the PowerPoint COM members the program calls: the application's Presentations
 * collection opens a file as a presentation, _Presentation.SaveAs writes it in a chosen format,
 * and Quit closes the application. Unlike the Excel declarations, no locale ID is added, and the
 * flags are MsoTriState values rather than VARIANTs.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.PowerPoint
{
    [Guid("91493462-5A91-11CF-8700-00AA0060263B")]
    [ComImport]
    [DefaultMember("Item")]
    [TypeIdentifier]
    public interface Presentations : Collection
    {
        /// <summary>
        /// With no flags given, the file opens editable, titled and in a visible window, because
        /// WithWindow defaults to msoTrue (-1); passing msoFalse opens it without a window.
        /// </summary>
        [DispId(2005)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Presentation Open([MarshalAs(UnmanagedType.BStr)] [In] string FileName, [In] MsoTriState ReadOnly = MsoTriState.msoFalse, [In] MsoTriState Untitled = MsoTriState.msoFalse, [In] MsoTriState WithWindow = MsoTriState.msoTrue);
    }
    [ComImport]
    [TypeIdentifier]
    [DefaultMember("Name")]
    [Guid("91493442-5A91-11CF-8700-00AA0060263B")]
    public interface _Application
    {
        [DispId(2001)]
        Presentations Presentations
        {
            [DispId(2001)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0)]
        string Name
        {
            [DispId(0)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2021)]
        void Quit();
    }
    [ComImport]
    [Guid("9149349D-5A91-11CF-8700-00AA0060263B")]
    [TypeIdentifier]
    public interface _Presentation
    {
        /// <summary>
        /// Left to its defaults, SaveAs uses ppSaveAsDefault and sends msoTriStateMixed (-2) for
        /// font embedding.
        /// </summary>
        [DispId(2036)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveAs([MarshalAs(UnmanagedType.BStr)] [In] string FileName, [In] PpSaveAsFileType FileFormat = PpSaveAsFileType.ppSaveAsDefault, [In] MsoTriState EmbedTrueTypeFonts = MsoTriState.msoTriStateMixed);
    }
}
