/*
 * A sink object for _ISession2Events that holds just a public cookie field, set to 0 at
 * construction.
 */
using System.Runtime.InteropServices;

namespace shareLite3{
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType(TypeLibTypeFlags.FHidden)]
public sealed class _ISession2Events_SinkHelper : _ISession2Events
{
public int m_dwCookie;

internal _ISession2Events_SinkHelper()
{
m_dwCookie = 0;
}
}
}
