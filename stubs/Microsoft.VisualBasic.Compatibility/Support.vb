' Stand-in for the VB6 support module of Microsoft.VisualBasic.Compatibility, with only the members that
' 004_DeedRunner10 calls (Utility.DegtoDMS: VB6.Format; cGeometry.BackAzimuth: TabLayout). Hands on to
' Microsoft.VisualBasic.Strings.

Namespace Microsoft.VisualBasic.Compatibility.VB6

    <HideModuleName()>
    Public Module Support

        ''' <summary>Formats a value with a VB format string, as Strings.Format does.</summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Strings.Format(Expression, Style)
        End Function

        ''' <summary>Lays the values out in 14-character print zones, as VB6's Print with commas did.</summary>
        Public Function TabLayout(ByVal ParamArray Args() As Object) As String
            Dim t_str As String = ""
            For Each a As Object In Args
                Dim s As String = CStr(a)
                t_str &= s & Space(14 - (s.Length Mod 14))
            Next
            Return t_str.TrimEnd()
        End Function

    End Module

End Namespace
