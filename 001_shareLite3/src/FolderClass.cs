/*
 * Binds a COM class to managed code. Constructing FolderClass creates the COM object whose CLSID
 * is the Guid below. Each extern member has no managed body, so the runtime forwards it to the
 * matching member of the object's IFolder interface, with strings carried as BSTRs and object
 * arguments as VARIANTs. ResendComplete is also exposed, and the runtime connects it to the
 * object's _IFolderEvents source, so callers subscribe with += like any .NET event.
 */
using System;
using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// The string is a null-separated list of source interface names ending in a double null. Here it
/// names only _IFolderEvents, which the runtime uses to route the event declared at the bottom of
/// the class.
/// </summary>
[ComSourceInterfaces("shareLite3._IFolderEvents\0\0")]
[ClassInterface(ClassInterfaceType.None)]
[Guid("BF74D3FF-861E-463E-9F0D-7962B35D166B")]
[ComImport]
public class FolderClass : IFolder, Folder, _IFolderEvents_Event
{
   /// <summary>
   /// The DispIds here match those in IFolder. Dispatch clients address members by these numbers
   /// rather than by name, so renumbering one side alone breaks late-bound calls.
   /// </summary>
   [DispId(1)]
   public virtual extern string ID
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [DispId(2)]
   public virtual extern string EntryID
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [DispId(3)]
   public virtual extern string StoreID
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Recipients is required, while callers may omit JobID, resendAll and ProgressBar; the runtime
   /// then sends Type.Missing, which arrives as an empty-parameter VARIANT.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(4)]
   public virtual extern void Resend([MarshalAs(UnmanagedType.BStr),In()] string Recipients, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object JobID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object resendAll, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ProgressBar);

   [DispId(5)]
   public virtual extern string CustomInfo
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
      // The setter sends the new value as an in-only BSTR, and nothing is marshaled back.
      [param: MarshalAs(UnmanagedType.BStr),In()]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      set;
   }

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(6)]
   public virtual extern void Send([MarshalAs(UnmanagedType.Struct),In(), Optional()] object Recipients);

   [DispId(7)]
   public virtual extern bool IgnoreEvents
   {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
      [param: In()]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      set;
   }

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(8)]
   public virtual extern void Validate();

   [return: MarshalAs(UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(9)]
   public virtual extern Item CreateItem([MarshalAs(UnmanagedType.Struct),In()] object Stream, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ID);

   /// <summary>
   /// The result is a bare IUnknown, so it is an untyped COM object that the caller must cast to
   /// the interface it expects. Flags passes through as a 32-bit unsigned value.
   /// </summary>
   [return: MarshalAs(UnmanagedType.IUnknown)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(12)]
   public virtual extern object OpenStore([In()] uint Flags);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(13)]
   public virtual extern void ResendEx([MarshalAs(UnmanagedType.BStr),In()] string Recipients, [MarshalAs(UnmanagedType.Interface),In()] IShareLiteRestrict Restriction, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object resendAll, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object JobID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ProgressBar);

   /// <summary>
   /// The runtime carries out adding and removing handlers through the _IFolderEvents source named
   /// in ComSourceInterfaces, not through a managed field.
   /// </summary>
   public virtual extern event _IFolderEvents_ResendCompleteEventHandler ResendComplete;
}
}
