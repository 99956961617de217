' Stand-in for stdole (OLE Automation): the font object that map symbols take.
Namespace stdole
    Public Interface IFontDisp
        Property Name As String
        Property Size As Decimal
        Property Bold As Boolean
        Property Italic As Boolean
    End Interface

    Public Class StdFont
        Implements IFontDisp
        Public Property Name As String = "Arial" Implements IFontDisp.Name
        Public Property Size As Decimal = 8 Implements IFontDisp.Size
        Public Property Bold As Boolean Implements IFontDisp.Bold
        Public Property Italic As Boolean Implements IFontDisp.Italic
    End Class
End Namespace
