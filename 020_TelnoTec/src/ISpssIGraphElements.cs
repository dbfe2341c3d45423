/*
 * Declares a COM collection of graph elements whose members the runtime forwards straight to the
 * native object. Callers read Count, fetch items by index through the default indexer or
 * get_Element, check an item's kind with get_Type, and walk the set with foreach via
 * GetEnumerator.
 */
using System;
using System.Collections;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace TelnoTec
{
    [Guid("70778FEE-F6F6-11D1-9C09-0060975001E5")]
    [TypeLibType((short) 0x1040)]
    [ComImport()]
    public interface ISpssIGraphElements : IEnumerable
    {
        [DispId(0)]
        ISpssIGraphElement this[[In] int Index] { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(0)] get; }
        [DispId(1)] int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(1)] get; } 
        /// <summary>
        /// Getters that take an index appear as plain methods because C# cannot declare named
        /// properties with parameters; the element kind can be read before the element itself is
        /// fetched.
        /// </summary>
        [DispId(2)]
        [return: ComAliasName("TelnoTec.SpssIGraphElementType")]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        SpssIGraphElementType get_Type([In] int Index);
        
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        ISpssIGraphElement get_Element([In] int Index);

        /// <summary>
        /// The custom marshaler wraps the native enumerator in an IEnumerator, which is what lets
        /// foreach walk the collection.
        /// </summary>
        [TypeLibFunc((short) 1)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IEnumerator GetEnumerator();
    }
}
