Imports System.Runtime.CompilerServices

' The module is Friend: its tests reach it.
<Assembly: InternalsVisibleTo("PMMnge.Tests")>
