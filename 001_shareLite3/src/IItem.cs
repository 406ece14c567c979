/*
 * Declares the dual COM interface that IFolder.CreateItem returns. It offers identifiers, a Folder
 * property, a read-only Action code of type sl_Action, CustomInfo, property access by tag, and
 * operations to send, submit, save and display. The order of declarations fixes the vtable layout,
 * so members must not be reordered. Properties are addressed through the ExcludedProperties pair,
 * GetProperty and DeleteProperty.
 */
using System;
using System.Runtime.InteropServices;

namespace shareLite3{
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("218C6102-441C-4262-937D-6658D2EDBF85")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface IItem
{
   /// <summary>
   /// Universal item ID.
   /// </summary>
   [DispId(1)]
   string ID
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// get_ExcludedProperties and set_ExcludedProperties share DispId 2, making them the getter and
   /// setter of one dispatch property. They stay methods because the setter passes the array by
   /// ref, which a C# property setter cannot do.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(2)]
   object[] get_ExcludedProperties();

   /// <summary>
   /// Because of [In, Out] ref, the array goes to COM, and whatever COM leaves in it is marshaled
   /// back into pVal after the call.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(2)]
   void set_ExcludedProperties([In(), Out()] ref object[] pVal);

   [DispId(3)]
   string EntryID
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [DispId(4)]
   string StoreID
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [DispId(5)]
   Folder Folder
   {
      [return: MarshalAs(UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Unlike IFolder.Send, this Recipients is a plain BSTR without the Optional attribute.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(6)]
   void Send([MarshalAs(UnmanagedType.BStr)] string Recipients);

   [DispId(7)]
   string CustomInfo
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
      [param: MarshalAs(UnmanagedType.BStr),In()]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      set;
   }

   /// <summary>
   /// The property is read-only, and the value arrives as the sl_Action enumeration.
   /// </summary>
   [DispId(8)]
   sl_Action Action
   {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// PropTag and the result are both VARIANTs, so a tag of any type can be passed, and the value
   /// comes back as an object the caller must cast.
   /// </summary>
   [return: MarshalAs(UnmanagedType.Struct)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(9)]
   object GetProperty([MarshalAs(UnmanagedType.Struct),In()] object PropTag);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(10)]
   void Submit();

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(12)]
   void DeleteProperty([MarshalAs(UnmanagedType.Struct),In()] object PropertyTag);

   /// <summary>
   /// FHidden hides SaveToFile from type-library browsers, but it can still be called.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(13)]
   [TypeLibFunc(TypeLibFuncFlags.FHidden)]
   void SaveToFile([MarshalAs(UnmanagedType.BStr),In()] string FileName);

   /// <summary>
   /// Modal travels as a VARIANT_BOOL, the default for bool in COM interfaces, and Parent is a
   /// 32-bit signed int.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(15)]
   void Display([In()] bool Modal, [In()] int Parent);
}
}
