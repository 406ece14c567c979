/*
 * Declares the dual COM interface of a folder. It covers the folder's identifiers, a read-write
 * CustomInfo string, an IgnoreEvents flag, sending and resending, validation, item creation and
 * opening its store. Because the interface is dual, managed calls go through the vtable in
 * declaration order, while dispatch clients use the DispIds. FolderClass repeats these members and
 * forwards to this interface, and FNonExtensible tells dispatch clients that no members are added
 * at run time.
 */
using System;
using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Members must stay in this order. The runtime maps each one to a vtable slot by position, so
/// inserting or reordering a member shifts every later slot and sends calls to the wrong COM
/// method.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("E0913204-6BEE-44F0-81F7-87FDE32F9767")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface IFolder
{
   /// <summary>
   /// Universal folder ID, the same for every user sharing the folder.
   /// </summary>
   [DispId(1)]
   string ID
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// EntryID and StoreID are read-only here; Folders.Add takes the same pair as arguments.
   /// </summary>
   [DispId(2)]
   string EntryID
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [DispId(3)]
   string StoreID
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Recipients is a required BSTR, and the three trailing VARIANTs may be omitted.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(4)]
   void Resend([MarshalAs(UnmanagedType.BStr),In()] string Recipients, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object JobID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object resendAll, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ProgressBar);

   [DispId(5)]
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
   /// Unlike in Resend, Recipients here is an optional VARIANT rather than a required BSTR.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(6)]
   void Send([MarshalAs(UnmanagedType.Struct),In(), Optional()] object Recipients);

   [DispId(7)]
   bool IgnoreEvents
   {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
      [param: In()]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      set;
   }

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(8)]
   void Validate();

   /// <summary>
   /// Stream is a required VARIANT and ID is an optional one. The new object comes back typed as
   /// the Item interface.
   /// </summary>
   [return: MarshalAs(UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(9)]
   Item CreateItem([MarshalAs(UnmanagedType.Struct),In()] object Stream, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ID);

   /// <summary>
   /// The IUnknown return value is untyped, so callers must cast it to the interface they need.
   /// </summary>
   [return: MarshalAs(UnmanagedType.IUnknown)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(12)]
   object OpenStore([In()] uint Flags);

   /// <summary>
   /// The trailing parameters are the same as in Resend but in a different order, with resendAll
   /// before JobID. A required IShareLiteRestrict also sits between Recipients and them, so
   /// positional arguments cannot be copied over from a Resend call.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(13)]
   void ResendEx([MarshalAs(UnmanagedType.BStr),In()] string Recipients, [MarshalAs(UnmanagedType.Interface),In()] IShareLiteRestrict Restriction, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object resendAll, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object JobID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ProgressBar);
}
}
