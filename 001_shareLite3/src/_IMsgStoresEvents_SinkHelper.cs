/*
 * A sink object for _IMsgStoresEvents that carries only a public cookie field, which the internal
 * constructor sets to zero.
 */
using System.Runtime.InteropServices;

namespace shareLite3{
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType(TypeLibTypeFlags.FHidden)]
public sealed class _IMsgStoresEvents_SinkHelper : _IMsgStoresEvents
{
   public int m_dwCookie;

   internal _IMsgStoresEvents_SinkHelper()
   {
      m_dwCookie = 0;
   }
}
}
