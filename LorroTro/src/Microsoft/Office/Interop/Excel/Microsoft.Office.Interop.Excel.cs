/*
 * Declares the part of Excel's COM automation surface the program binds to, where each member is
 * reached by its dispatch ID and the runtime supplies the call. Control runs from
 * _Application.Workbooks to Workbooks.Open, which loads a file and returns a workbook.
 * _Workbook.SaveAs writes a workbook out, and _Application.Quit closes the application, so Quit
 * comes after any saving.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// Because the interface is IEnumerable, foreach can walk the open workbooks through the COM
    /// enumerator.
    /// </summary>
    [ComImport]
    [DefaultMember("_Default")]
    [TypeIdentifier]
    [Guid("000208DB-0000-0000-C000-000000000046")]
    public interface Workbooks : IEnumerable
    {
        /// <summary>
        /// LCIDConversion(15) appends the locale ID as unmanaged argument 15, right after the
        /// fifteen declared parameters (Filename is 0 and CorruptLoad is 14). Each optional object
        /// goes out as a VARIANT, and an omitted one is passed as Type.Missing so Excel applies its
        /// own default.
        /// </summary>
        [LCIDConversion(15)]
        [DispId(1923)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Workbook Open([MarshalAs(UnmanagedType.BStr)][In] string Filename, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object UpdateLinks, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object ReadOnly, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Format, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Password, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object WriteResPassword, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object IgnoreReadOnlyRecommended, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Origin, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Delimiter, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Editable, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Notify, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Converter, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object AddToMru, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Local, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object CorruptLoad);
    }
    [ComImport]
    [Guid("000208DA-0000-0000-C000-000000000046")]
    [TypeIdentifier]
    public interface _Workbook
    {
        /// <summary>
        /// The twelve parameters fill indexes 0 to 11, so LCIDConversion(12) puts the locale ID
        /// last. AccessMode is the only typed enum here; it falls back to xlNoChange instead of
        /// travelling as a VARIANT.
        /// </summary>
        [LCIDConversion(12)]
        [DispId(1925)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveAs([Optional][MarshalAs(UnmanagedType.Struct)] [In] object Filename, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object FileFormat, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Password, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object WriteResPassword, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object ReadOnlyRecommended, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object CreateBackup, [Optional] [DefaultParameterValue(XlSaveAsAccessMode.xlNoChange)] [In] XlSaveAsAccessMode AccessMode, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object ConflictResolution, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object AddToMru, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object TextCodepage, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object TextVisualLayout, [Optional][MarshalAs(UnmanagedType.Struct)] [In] object Local);
    }
    [ComImport]
    [Guid("000208D5-0000-0000-C000-000000000046")]
    [TypeIdentifier]
    [DefaultMember("_Default")]
    public interface _Application
    {
        [DispId(572)]
        Workbooks Workbooks
        {
            [DispId(572)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Dispatch ID 0 is the object's default value, returned as a BSTR.
        /// </summary>
        [DispId(0)]
        string _Default
        {
            [DispId(0)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Shuts down the Excel application, so it belongs after any Open and SaveAs work.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(302)]
        void Quit();
    }
}
