using System;
using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Dual interface for a single item; property getter and setter share dispatch id 2, as a property
/// pair.
/// </summary>
[OLECOMSERVICES.ComImport]
[OLECOMSERVICES.TypeLibType(OLECOMSERVICES.TypeLibTypeFlags.FDual | OLECOMSERVICES.TypeLibTypeFlags.FNonExtensible | OLECOMSERVICES.TypeLibTypeFlags.FDispatchable)]
[OLECOMSERVICES.Guid("218C6102-441C-4262-937D-6658D2EDBF85")]
[OLECOMSERVICES.InterfaceType(OLECOMSERVICES.ComInterfaceType.InterfaceIsDual)]
public interface IItem
{
   /// <summary>
   /// Universal item ID.
   /// </summary>
   [OLECOMSERVICES.DispId(1)]
   string ID
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Getter half of the ExcludedProperties property; shares dispatch id 2 with the setter.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(2)]
   object[] get_ExcludedProperties();

   /// <summary>
   /// Setter half of the ExcludedProperties property; the array is passed by reference in and out.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(2)]
   void set_ExcludedProperties([OLECOMSERVICES.In(), OLECOMSERVICES.Out()] ref object[] pVal);

   [OLECOMSERVICES.DispId(3)]
   string EntryID
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [OLECOMSERVICES.DispId(4)]
   string StoreID
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [OLECOMSERVICES.DispId(5)]
   Folder Folder
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(6)]
   void Send([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)] string Recipients);

   [OLECOMSERVICES.DispId(7)]
   string CustomInfo
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
      [param: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      set;
   }

   [OLECOMSERVICES.DispId(8)]
   sl_Action Action
   {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// The tag and the result are both variants, so the component defines which tag forms it
   /// accepts.
   /// </summary>
   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(9)]
   object GetProperty([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In()] object PropTag);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(10)]
   void Submit();

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(12)]
   void DeleteProperty([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In()] object PropertyTag);

   /// <summary>
   /// Hidden from type library browsers but still callable.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(13)]
   [OLECOMSERVICES.TypeLibFunc(OLECOMSERVICES.TypeLibFuncFlags.FHidden)]
   void SaveToFile([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string FileName);

   /// <summary>
   /// Parent is a 32-bit int, so it holds a window handle only where handles fit in 32 bits.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(15)]
   void Display([OLECOMSERVICES.In()] bool Modal, [OLECOMSERVICES.In()] int Parent);
}
}
