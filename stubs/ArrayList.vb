' Stand-in for the COM class behind CreateObject("System.Collections.ArrayList"). Here CreateObject
' makes only the program's own classes, found by their ProgId, so this one is an ArrayList.
<System.Runtime.InteropServices.ProgId("System.Collections.ArrayList")>
Public Class ComArrayList
    Inherits System.Collections.ArrayList
End Class
