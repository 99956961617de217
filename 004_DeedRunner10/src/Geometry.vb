' Declares no members, so an instance carries no state or behaviour.
Option Explicit On
<System.Runtime.InteropServices.ProgId("Geometry_NET.Geometry")> Public Class Geometry
End Class
