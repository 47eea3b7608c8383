Imports System.Runtime.CompilerServices

' The host example and the tests reach the extension's Friend members (its CAD control and settings).
<Assembly: InternalsVisibleTo("CadHostExample")>
<Assembly: InternalsVisibleTo("VB.Tests")>
