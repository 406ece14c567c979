using System;
using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass wrapper whose members are all runtime-implemented, so calls go straight to the component
/// through IFolder; the source list is double-null terminated as the attribute requires.
/// </summary>
[OLECOMSERVICES.ComSourceInterfaces("shareLite3._IFolderEvents\0\0")]
[OLECOMSERVICES.ClassInterface(OLECOMSERVICES.ClassInterfaceType.None)]
[OLECOMSERVICES.Guid("BF74D3FF-861E-463E-9F0D-7962B35D166B")]
[OLECOMSERVICES.ComImport]
public class FolderClass : IFolder, Folder, _IFolderEvents_Event
{
   [OLECOMSERVICES.DispId(1)]
   public virtual extern string ID
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [OLECOMSERVICES.DispId(2)]
   public virtual extern string EntryID
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [OLECOMSERVICES.DispId(3)]
   public virtual extern string StoreID
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Parameter order here is JobID then resendAll, unlike ResendEx, which takes resendAll before
   /// JobID; keep call sites matched.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(4)]
   public virtual extern void Resend([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string Recipients, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object JobID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object resendAll, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ProgressBar);

   [OLECOMSERVICES.DispId(5)]
   public virtual extern string CustomInfo
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
      [param: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      set;
   }

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(6)]
   public virtual extern void Send([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object Recipients);

   [OLECOMSERVICES.DispId(7)]
   public virtual extern bool IgnoreEvents
   {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
      [param: OLECOMSERVICES.In()]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      set;
   }

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(8)]
   public virtual extern void Validate();

   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(9)]
   public virtual extern Item CreateItem([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In()] object Stream, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ID);

   /// <summary>
   /// Returns a raw IUnknown, so the caller must cast it to the store interface it expects and
   /// release it when done.
   /// </summary>
   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.IUnknown)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(12)]
   public virtual extern object OpenStore([OLECOMSERVICES.In()] uint Flags);

   /// <summary>
   /// Restriction is marshalled as an interface and is not optional, unlike the trailing arguments.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(13)]
   public virtual extern void ResendEx([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string Recipients, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface),OLECOMSERVICES.In()] IShareLiteRestrict Restriction, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object resendAll, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object JobID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ProgressBar);

   public virtual extern event _IFolderEvents_ResendCompleteEventHandler ResendComplete;
}
}
