' Stand-in for ExifLib, written from the calls of 008_NorvoTor (frm3dTools.PackageUpdatesAndPackages: New ExifReader(path),
' GetTagValue(ExifTags.GPSLatitude/GPSLongitude, Double()), Dispose) and for 011_GalbeVel's photo location and
' orientation (GPS latitude/longitude with their N/S, E/W references, Orientation). Called members only; the file
' is read by MetadataExtractor.

Imports MetadataExtractor
Imports MetadataExtractor.Formats.Exif

''' <summary>The EXIF tags read; each value is the tag's number in its EXIF directory (GPS or image).</summary>
Public Enum ExifTags As UShort
    GPSLatitudeRef = &H1
    GPSLatitude = &H2
    GPSLongitudeRef = &H3
    GPSLongitude = &H4
    Orientation = &H112
End Enum

''' <summary>Reads the EXIF tags of one image file.</summary>
Public Class ExifReader
    Implements IDisposable

    Private m_Directories As IReadOnlyList(Of MetadataExtractor.Directory)

    Public Sub New(ByVal fileName As String)
        m_Directories = ImageMetadataReader.ReadMetadata(fileName)
    End Sub

    Private Shared Function IsGpsTag(ByVal tag As ExifTags) As Boolean
        Return tag = ExifTags.GPSLatitudeRef OrElse tag = ExifTags.GPSLatitude OrElse tag = ExifTags.GPSLongitudeRef OrElse tag = ExifTags.GPSLongitude
    End Function

    ''' <summary>
    ''' Puts the tag's value in result and returns True, or returns False when the file has no such tag. Rationals come as
    ''' Double (a list of them, such as degrees, minutes, seconds, as Double()), text as String, numbers as the type asked.
    ''' </summary>
    Public Function GetTagValue(Of T)(ByVal tag As ExifTags, ByRef result As T) As Boolean
        Dim dirs As IEnumerable(Of MetadataExtractor.Directory)
        If IsGpsTag(tag) Then
            dirs = m_Directories.OfType(Of GpsDirectory)()
        Else
            dirs = m_Directories.Where(Function(d) TypeOf d Is ExifIfd0Directory OrElse TypeOf d Is ExifSubIfdDirectory)
        End If
        Dim id As Integer = CInt(tag)
        Dim dir As MetadataExtractor.Directory = dirs.FirstOrDefault(Function(d) d.ContainsTag(id))
        If dir Is Nothing Then Return False

        Dim value As Object = dir.GetObject(id)
        Dim wanted As Type = GetType(T)
        If wanted Is GetType(String) Then
            result = CType(CObj(dir.GetString(id)), T)
        ElseIf wanted Is GetType(Double()) Then
            If TypeOf value Is Rational() Then
                result = CType(CObj(DirectCast(value, Rational()).Select(Function(r) r.ToDouble()).ToArray()), T)
            ElseIf TypeOf value Is Rational Then
                result = CType(CObj(New Double() {DirectCast(value, Rational).ToDouble()}), T)
            Else
                result = CType(CObj(DirectCast(value, Array).Cast(Of Object)().Select(Function(o) Convert.ToDouble(o)).ToArray()), T)
            End If
        ElseIf TypeOf value Is Rational Then
            result = CType(Convert.ChangeType(DirectCast(value, Rational).ToDouble(), wanted), T)
        Else
            result = CType(Convert.ChangeType(value, wanted), T)
        End If
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Directories = Nothing
    End Sub
End Class
