/*
 * Receives ResendComplete from the COM source and passes it to a delegate held in a public field.
 * A public cookie field sits beside it, and both start empty.
 */
using System.Runtime.InteropServices;

namespace shareLite3{
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType(TypeLibTypeFlags.FHidden)]
public sealed class _IFolderEvents_SinkHelper : _IFolderEvents
{
   public _IFolderEvents_ResendCompleteEventHandler m_ResendCompleteDelegate;
   public int m_dwCookie;

   public void ResendComplete()
   {
      // A notification that arrives with no delegate attached is dropped instead of throwing.
      if ((m_ResendCompleteDelegate != null))
         m_ResendCompleteDelegate();
   }

   internal _IFolderEvents_SinkHelper()
   {
      m_dwCookie = 0;
      m_ResendCompleteDelegate = null;
   }
}
}
