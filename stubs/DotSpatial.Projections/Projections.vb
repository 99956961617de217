' Stand-in for DotSpatial.Projections, written from the calls of 008_NorvoTor (modGeometry, frm3dTools.AnnotationsAndScanCSV) and
' 011_GalbeVel: ProjectionInfo.FromProj4String, KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983,
' KnownCoordinateSystems.Projected.StatePlaneNad1983Feet.NAD1983StatePlaneKentuckyFIPS1600Feet and
' Reproject.ReprojectPoints. Called members only. The maths is Debian's PROJ library (libproj25) through
' proj_create_crs_to_crs and proj_trans_generic; geographic coordinates are longitude, latitude in degrees.

Imports System.Runtime.InteropServices

Namespace DotSpatial.Projections

    ''' <summary>A coordinate system, kept as the definition string PROJ reads (a proj4 string, or e.g. "EPSG:4269").</summary>
    Public Class ProjectionInfo
        Private ReadOnly m_Definition As String

        Private Sub New(ByVal definition As String)
            m_Definition = definition.Trim()
        End Sub

        Public Shared Function FromProj4String(ByVal proj4String As String) As ProjectionInfo
            Return New ProjectionInfo(proj4String)
        End Function

        Public Function ToProj4String() As String
            Return m_Definition
        End Function

        ''' <summary>The definition as a PROJ CRS: a proj4 string gets +type=crs, which PROJ needs to read it as a CRS.</summary>
        Friend ReadOnly Property CrsDefinition As String
            Get
                If m_Definition.StartsWith("+") AndAlso Not m_Definition.Contains("+type=crs") Then Return m_Definition & " +type=crs"
                Return m_Definition
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_Definition
        End Function
    End Class

    ''' <summary>The named coordinate systems the callers use.</summary>
    Public NotInheritable Class KnownCoordinateSystems
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Geographic As New GeographicSystems()
        Public Shared ReadOnly Property Projected As New ProjectedSystems()
    End Class

    Public Class GeographicSystems
        Public ReadOnly Property NorthAmerica As New NorthAmericaSystems()
    End Class

    Public Class NorthAmericaSystems
        ''' <summary>NAD 1983 geographic (EPSG:4269), longitude and latitude in degrees.</summary>
        Public ReadOnly Property NorthAmericanDatum1983 As ProjectionInfo = ProjectionInfo.FromProj4String("+proj=longlat +datum=NAD83 +no_defs")
    End Class

    Public Class ProjectedSystems
        Public ReadOnly Property StatePlaneNad1983Feet As New StatePlaneNad1983FeetSystems()
    End Class

    Public Class StatePlaneNad1983FeetSystems
        ''' <summary>NAD83 Kentucky Single Zone, US survey feet (EPSG:3089).</summary>
        Public ReadOnly Property NAD1983StatePlaneKentuckyFIPS1600Feet As ProjectionInfo = ProjectionInfo.FromProj4String(
            "+proj=lcc +lat_0=36.3333333333333 +lon_0=-85.75 +lat_1=37.0833333333333 +lat_2=38.6666666666667 +x_0=1500000 +y_0=999999.9998984 +datum=NAD83 +units=us-ft +no_defs")
    End Class

    Public NotInheritable Class Reproject
        Private Sub New()
        End Sub

        Private Const LibProj As String = "libproj.so.25"
        Private Const PJ_FWD As Integer = 1

        <DllImport(LibProj, CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Function proj_context_create() As IntPtr
        End Function

        <DllImport(LibProj, CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Function proj_create_crs_to_crs(ByVal ctx As IntPtr, <MarshalAs(UnmanagedType.LPStr)> ByVal sourceCrs As String,
                                                       <MarshalAs(UnmanagedType.LPStr)> ByVal targetCrs As String, ByVal area As IntPtr) As IntPtr
        End Function

        <DllImport(LibProj, CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Function proj_normalize_for_visualization(ByVal ctx As IntPtr, ByVal obj As IntPtr) As IntPtr
        End Function

        <DllImport(LibProj, CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Function proj_destroy(ByVal p As IntPtr) As IntPtr
        End Function

        <DllImport(LibProj, CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Function proj_trans_generic(ByVal p As IntPtr, ByVal direction As Integer,
                                                   ByVal x As IntPtr, ByVal sx As UIntPtr, ByVal nx As UIntPtr,
                                                   ByVal y As IntPtr, ByVal sy As UIntPtr, ByVal ny As UIntPtr,
                                                   ByVal z As IntPtr, ByVal sz As UIntPtr, ByVal nz As UIntPtr,
                                                   ByVal t As IntPtr, ByVal st As UIntPtr, ByVal nt As UIntPtr) As UIntPtr
        End Function

        <DllImport(LibProj, CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Function proj_context_errno(ByVal ctx As IntPtr) As Integer
        End Function

        <DllImport(LibProj, CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Function proj_context_errno_string(ByVal ctx As IntPtr, ByVal err As Integer) As IntPtr
        End Function

        ' One PROJ context and one transformation per pair of definitions, made on first use; PROJ objects are not
        ' shared between threads, so every call takes the lock.
        Private Shared ReadOnly m_Lock As New Object
        Private Shared m_Context As IntPtr
        Private Shared ReadOnly m_Transforms As New Dictionary(Of String, IntPtr)

        Private Shared Function GetTransform(ByVal source As ProjectionInfo, ByVal dest As ProjectionInfo) As IntPtr
            If m_Context = IntPtr.Zero Then m_Context = proj_context_create()
            Dim key As String = source.CrsDefinition & "|" & dest.CrsDefinition
            Dim pj As IntPtr
            If m_Transforms.TryGetValue(key, pj) Then Return pj
            Dim raw As IntPtr = proj_create_crs_to_crs(m_Context, source.CrsDefinition, dest.CrsDefinition, IntPtr.Zero)
            If raw = IntPtr.Zero Then Throw New ArgumentException("PROJ cannot transform from '" & source.ToString() & "' to '" & dest.ToString() & "': " & LastError())
            ' longitude/easting first, whatever axis order the definitions carry
            pj = proj_normalize_for_visualization(m_Context, raw)
            proj_destroy(raw)
            If pj = IntPtr.Zero Then Throw New ArgumentException("PROJ: " & LastError())
            m_Transforms(key) = pj
            Return pj
        End Function

        Private Shared Function LastError() As String
            Dim err As Integer = proj_context_errno(m_Context)
            Return Marshal.PtrToStringAnsi(proj_context_errno_string(m_Context, err))
        End Function

        ''' <summary>
        ''' Converts numPoints points in place from source to dest, starting at point startIndex. xy holds x,y pairs
        ''' (longitude, latitude in degrees on a geographic side); z holds one height per point and is converted too.
        ''' </summary>
        Public Shared Sub ReprojectPoints(ByVal xy() As Double, ByVal z() As Double, ByVal source As ProjectionInfo, ByVal dest As ProjectionInfo,
                                          ByVal startIndex As Integer, ByVal numPoints As Integer)
            If numPoints <= 0 Then Exit Sub
            Dim x(numPoints - 1), y(numPoints - 1), h(numPoints - 1) As Double
            For i As Integer = 0 To numPoints - 1
                x(i) = xy(2 * (startIndex + i))
                y(i) = xy(2 * (startIndex + i) + 1)
                If z IsNot Nothing AndAlso startIndex + i < z.Length Then h(i) = z(startIndex + i)
            Next
            Dim hx As GCHandle = GCHandle.Alloc(x, GCHandleType.Pinned)
            Dim hy As GCHandle = GCHandle.Alloc(y, GCHandleType.Pinned)
            Dim hz As GCHandle = GCHandle.Alloc(h, GCHandleType.Pinned)
            Try
                SyncLock m_Lock
                    Dim pj As IntPtr = GetTransform(source, dest)
                    Dim stride As New UIntPtr(8UI)
                    Dim n As New UIntPtr(CUInt(numPoints))
                    proj_trans_generic(pj, PJ_FWD, hx.AddrOfPinnedObject(), stride, n, hy.AddrOfPinnedObject(), stride, n,
                                       hz.AddrOfPinnedObject(), stride, n, IntPtr.Zero, UIntPtr.Zero, UIntPtr.Zero)
                End SyncLock
            Finally
                hx.Free()
                hy.Free()
                hz.Free()
            End Try
            For i As Integer = 0 To numPoints - 1
                xy(2 * (startIndex + i)) = x(i)
                xy(2 * (startIndex + i) + 1) = y(i)
                If z IsNot Nothing AndAlso startIndex + i < z.Length Then z(startIndex + i) = h(i)
            Next
        End Sub
    End Class

End Namespace
