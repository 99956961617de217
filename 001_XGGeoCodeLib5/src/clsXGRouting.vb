' Builds a directed road graph in an Access file named after the geocode database with
' "_network.mdb" appended, then routes over it. BuildNetwork or BuildNetworkfromGDB write road
' ends to tblnodes, merging ends within 0.01 units, and write two directed rows per road to
' tblnetwork, using -1 for a direction that one-way codes close. FillLineArray loads those tables
' into per-node arrays of up to five outgoing links. FindShortestPath and FindDistancePath search
' these arrays, using GetNextNode to pick up open nodes, then walk back from the end node to build
' the route. Callers set GeoCodeDB and then SetFrom and SetTo. The search state in m_Dist,
' m_Search and m_PrevNode is shared between calls and is reused when the start node does not
' change.
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Public Class clsXGRouting
    ''' <summary>
    ''' Prefixed to the method name when errors are logged.
    ''' </summary>
    Private Const MODULE_NAME As String = ".clsXGRouting"

    ''' <summary>
    ''' Set True by FindShortestPath once FillLineArray succeeds. While it is True, later calls
    ''' reuse the loaded link arrays, including any link lengths that valve mode has set to -1. Set
    ''' it False to force a reload.
    ''' </summary>
    Private m_LineArrayValid As Boolean = False
    Public Property LineArrayValid() As Boolean
        Get
            Return m_LineArrayValid
        End Get
        Set(ByVal Value As Boolean)
            m_LineArrayValid = Value
        End Set
    End Property

    ''' <summary>
    ''' Adjacency table: m_LineArray(node, slot) holds the id of a neighbour reached by a directed
    ''' link, in slots 1 to 5 only. A 0 marks an empty slot and ends every scan of a row. The arrays
    ''' below use the same (node, slot) indexing.
    ''' </summary>
    Private m_LineArray(,) As Integer = New Integer(0, 0) {}
    ''' <summary>
    ''' Length of the matching link as stored in tblnetwork. A value of -1 means the link may not be
    ''' travelled in this direction, and every search skips it.
    ''' </summary>
    Private m_LineDist(,) As Integer = New Integer(5, 0) {}
    ''' <summary>
    ''' Road description of each link, copied into the route descriptions.
    ''' </summary>
    Private m_LineDesc(,) As String = New String(5, 0) {}
    ''' <summary>
    ''' Raw geometry value of each link, loaded when the network table has one.
    ''' </summary>
    Private m_LineGeom(,) As Object = New Object(5, 0) {}
    ''' <summary>
    ''' Valve id of each link, above 0 when the link carries a valve.
    ''' </summary>
    Private m_LineValve(,) As Integer = New Integer(5, 0) {}
    ''' <summary>
    ''' m_Search(node) True means the node has been expanded (closed). False together with a
    ''' positive m_Dist means the node is reached but still open.
    ''' </summary>
    Private m_Search() As Boolean
    ''' <summary>
    ''' Best known distance from the start node. A 0 means not reached, which is also the start
    ''' node's own value, so every test for a reached node checks for a value above 0.
    ''' </summary>
    Private m_Dist() As Integer
    ''' <summary>
    ''' Route node ids and their descriptions, filled from the destination back toward the start.
    ''' </summary>
    Private m_Path() As Integer
    Private m_PathDesc() As String
    Private m_PathCnt As Integer
    Private m_FromX As Double
    Private m_FromY As Double
    Private m_ToX As Double
    Private m_ToY As Double
    ''' <summary>
    ''' Node coordinates indexed by the id from tblnodes. Index 0 stays Nothing when ids start at 1,
    ''' as the build methods write them.
    ''' </summary>
    Private m_Nodes() As XGGeoCodeLib5.XGPoint2d
    Private m_PointsF() As System.Drawing.PointF
    ''' <summary>
    ''' Nodes in the order they were expanded, repeats allowed. GetNextNode rescans this list to
    ''' find the next open node.
    ''' </summary>
    Private m_PrevNode() As Integer
    Private m_PrevNodeCnt As Integer
    Private m_GeoCodeDB As String
    ''' <summary>
    ''' Start node of the last FindShortestPath search. When the next search starts at the same node
    ''' without a buffer, the earlier distances are kept and extended.
    ''' </summary>
    Private m_FromNode As Integer
    ''' <summary>
    ''' Buffer outputs indexed by node. m_PBuffer holds the interpolated point where a link from the
    ''' node crosses the buffer distance. m_PSelect holds the nodes expanded inside the buffer. The
    ''' matching Dist arrays hold each node's distance.
    ''' </summary>
    Private m_PBufferDist() As Integer
    Private m_PBuffer() As System.Drawing.PointF
    Private m_PSelect() As System.Drawing.PointF
    Private m_PSelectDist() As Integer

    Private m_Valves() As System.Drawing.PointF = Nothing
    Private m_ValvesID() As Integer = Nothing
    ''' <summary>
    ''' Valve ids met during the last FindShortestPath run with FindValves set, in the order found.
    ''' Reset to Nothing at the start of each run.
    ''' </summary>
    Private m_ValveList() As Integer = Nothing
    Private m_FindValves As Boolean = False
    Public Property FindValves() As Boolean
        Get
            Return m_FindValves
        End Get
        Set(ByVal Value As Boolean)
            m_FindValves = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns -1 for any index outside m_ValvesID, or when the array is Nothing, because the
    ''' exception is caught.
    ''' </summary>
    Public Function GetValveIDbyIndex(ByVal argIndex As Integer) As Integer
        Try
            Return m_ValvesID(argIndex)
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Pairs m_ValvesID with m_Valves by position, so the first matching id returns the point at
    ''' the same index. A missing id, a Nothing id array or any error gives the point (0,0).
    ''' </summary>
    Public Function GetValvebyValveID(ByVal argID As Integer) As System.Drawing.PointF
        Try
            Dim i As Integer = 0
            Dim p As New System.Drawing.PointF(0, 0)
            If m_ValvesID Is Nothing Then
                Return p
            End If
            For Each ID As Integer In m_ValvesID
                If ID = argID Then
                    Return m_Valves(i)
                End If
                i = i + 1
            Next
            Return p
        Catch ex As Exception
            Dim p As New System.Drawing.PointF(0, 0)
            Return p
        End Try


    End Function

    ''' <summary>
    ''' Returns the live array, so it shows the valves found by the last search until the next
    ''' FindShortestPath clears it.
    ''' </summary>
    Public ReadOnly Property ValveList() As Integer()
        Get
            Return m_ValveList
        End Get
    End Property

    Public Property GeoCodeDB() As String
        Get
            Return m_GeoCodeDB
        End Get
        Set(ByVal Value As String)
            m_GeoCodeDB = Value
        End Set
    End Property
    ''' <summary>
    ''' Distances from the last search, indexed by node id. The value is 0 for unreached nodes and
    ''' for the start node.
    ''' </summary>
    Public ReadOnly Property DistArray() As Integer()
        Get
            Return m_Dist
        End Get
    End Property
    Public ReadOnly Property PSelect() As System.Drawing.PointF()
        Get
            Return m_PSelect
        End Get
    End Property
    Public ReadOnly Property Valves() As System.Drawing.PointF()
        Get
            Return m_Valves
        End Get
    End Property

    Public ReadOnly Property PBuffer() As System.Drawing.PointF()
        Get
            Return m_PBuffer
        End Get
    End Property
    ''' <summary>
    ''' Valid only after FillLineArray has loaded m_Nodes. An index with no node holds Nothing, and
    ''' reading X from it throws.
    ''' </summary>
    Public Function GetNodeX(ByVal argIndex As Integer) As Double
        Return m_Nodes(argIndex).X
    End Function

    Public Function GetNodeY(ByVal argIndex As Integer) As Double
        Return m_Nodes(argIndex).Y
    End Function

    ''' <summary>
    ''' The start point need not lie on a node. FindfromNode2 snaps it to one, or FindFromNode does
    ''' so in FindDistancePath.
    ''' </summary>
    Public Sub SetFrom(ByVal argX As Double, ByVal argY As Double)
        m_FromX = argX
        m_FromY = argY
    End Sub

    ''' <summary>
    ''' The end point, snapped to a node by FindtoNode2.
    ''' </summary>
    Public Sub SetTo(ByVal argX As Double, ByVal argY As Double)
        m_ToX = argX
        m_ToY = argY
    End Sub

    ''' <summary>
    ''' Straight-line distance in map units. The build methods compare it with 0.01 to merge road
    ''' ends into one node.
    ''' </summary>
    Private Function GetDistance(ByVal argPnt1 As XGGeoCodeLib5.XGPoint2d, ByVal argPnt2 As XGGeoCodeLib5.XGPoint2d) As Double
        Return (((argPnt1.X - argPnt2.X) ^ 2) + ((argPnt1.Y - argPnt2.Y) ^ 2)) ^ 0.5
    End Function

    ''' <summary>
    ''' Grows the list by one slot per call, so ids stay in the order found and repeats are kept.
    ''' Any error is swallowed and the id is dropped.
    ''' </summary>
    Private Sub AddtoValveList(ByVal argID As Integer)
        Try
            Dim n As Integer
            If m_ValveList Is Nothing Then
                n = 0
                ReDim m_ValveList(n)
            Else
                n = m_ValveList.Length
                ReDim Preserve m_ValveList(n)
            End If
            m_ValveList(n) = argID
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the network database embedded as a resource to argFileName, deleting any file already
    ''' there. The build methods then open that file and clear its two tables.
    ''' </summary>
    Friend Function ExtractMDBResourceNW(ByVal argFileName As String) As Integer
        ' In design mode errors are not trapped and reach the caller. Otherwise they jump to
        ' TrapError, which closes the file, logs the error and records its number.
        If Not gvarErr.Design Then
            On Error GoTo TrapError
        End If

        gvarErr.Clear()

        Dim BD() As Byte
        Dim MDBFile As String
        Dim fsMDBFile As FileStream
        Dim stmFile As Stream = [Assembly].GetExecutingAssembly().GetManifestResourceStream("XGGeoCodeLib5.XGNETWORK.tmp")
        Dim Result As Integer
        Dim f As Integer
        Dim Offset As Integer

        MDBFile = argFileName
        If File.Exists(MDBFile) Then File.Delete(MDBFile)
        f = stmFile.Length
        ReDim BD(stmFile.Length - 1)
        ' Stream.Read may return fewer bytes than asked. The loop keeps reading at the running
        ' offset until the whole length is in or a read returns 0.
        Do While f > 0
            Result = stmFile.Read(BD, Offset, f)
            If Result = 0 Then Exit Do
            Offset += Result
            f -= Result
        Loop
        fsMDBFile = New System.IO.FileStream(MDBFile, FileMode.Create)
        fsMDBFile.Write(BD, 0, BD.Length)
        fsMDBFile.Close()
        fsMDBFile = Nothing
        stmFile = Nothing
        Exit Function

TrapError:
        If Not fsMDBFile Is Nothing Then fsMDBFile.Close()
        gvarErr.LogErr(gvarErr.Number, MODULE_NAME & "ExtractMDBResourceNW", 0)
        gvarErr.SetLastError(gvarErr.Number)

    End Function
    ''' <summary>
    ''' Runs only when the network file does not exist yet; an existing file is left unchanged, so a
    ''' rebuild needs it deleted first. Each roadslayer row gives two nodes, shared with earlier
    ''' roads when within 0.01 units, and two directed tblnetwork rows, one per direction.
    ''' </summary>
    Public Sub BuildNetwork()
        Dim GDB As New dotNetDataConnection5.clsGsConn5
        Dim NDB As New dotNetDataConnection5.clsGsConn5
        Dim p As Integer
        Dim rsL, rsN, rsNE As ADODB.Recordset
        Dim i As Integer
        Dim oneway As String = ""
        Dim Path As String = ""
        Dim HasArc As Boolean = False
        Dim FID As Integer
        Dim j As Integer
        Dim Nodes() As XGGeoCodeLib5.XGPoint2d
        Dim pnt As XGGeoCodeLib5.XGPoint2d
        Dim FromNode As Integer
        Dim ToNode As Integer
        Dim arc As Byte()
        Dim psf As System.Drawing.PointF()
        Dim uti As clsToByteArray

        Dim NetworkFile As String = ""


        oneway = ""
        Path = ""

        HasArc = False

        uti = New clsToByteArray

        ' The network file name is the geocode file name with its last four characters replaced.
        ' For example, city.mdb gives city_network.mdb in the same folder.
        GetFileName(m_GeoCodeDB, NetworkFile, Path)
        NetworkFile = Mid(NetworkFile, 1, NetworkFile.Length - 4)
        NetworkFile = NetworkFile & "_network.mdb"

        If File.Exists(Path & NetworkFile) = False Then
            ExtractMDBResourceNW(Path & NetworkFile)
        Else
            Exit Sub
        End If

        ' Clears both tables so that rows already in the file do not mix with the new build.
        If NDB.ConnectADO_Access(Path & NetworkFile) Then
            NDB.RunQuery("delete * from tblnetwork")
            NDB.RunQuery("delete * from tblnodes")
            rsNE = NDB.GetRecordset("tblnetwork")
            rsN = NDB.GetRecordset("tblnodes")
        Else
            Exit Sub
        End If

        GDB.Password = "<database-password>"
        If GDB.ConnectADO_Access(m_GeoCodeDB) Then
            ReDim Nodes(0)
            rsL = GDB.GetRecordset("roadslayer")
            ' m_arc holds the road geometry. Without that field the links are stored without
            ' geometry.
            If GDB.FieldExists(rsL, "m_arc") Then
                HasArc = True
            End If

            Do While rsL.EOF = False
                oneway = ""
                FID = rsL.Fields("fid").Value
                pnt = New XGGeoCodeLib5.XGPoint2d
                pnt.X = rsL.Fields("x1").Value
                pnt.Y = rsL.Fields("y1").Value
                ' Normalises the one-way code. It is upper-cased and trimmed, and a code starting
                ' with UNK, or any code outside the seven accepted ones, becomes empty, which
                ' leaves both directions open.
                If Not IsDBNull(rsL.Fields("oneway").Value) Then
                    oneway = rsL.Fields("oneway").Value.ToString.ToUpper
                End If
                oneway = oneway.Trim
                If oneway.ToUpper.StartsWith("UNK") Then
                    oneway = ""
                End If
                Select Case oneway.ToUpper
                    Case "TF", "FT", "B", "X", "Y", "T", "F"
                    Case Else
                        oneway = ""
                End Select
                ' Linear search over the nodes made so far (ids 1 to j). The first node within
                ' 0.01 units is reused; otherwise a new id j+1 is made and written to tblnodes.
                ' Each road end scans every earlier node, so the build grows with the square of
                ' the road count.
                p = 0
                For i = 1 To j
                    If GetDistance(pnt, Nodes(i)) < 0.01 Then
                        p = i
                        Exit For
                    End If
                Next
                If p = 0 Then
                    j = j + 1
                    ReDim Preserve Nodes(j)
                    Nodes(j) = pnt
                    p = j
                    rsN.AddNew()
                    rsN.Fields("id").Value = j
                    rsN.Fields("x").Value = pnt.X
                    rsN.Fields("y").Value = pnt.Y
                    rsN.Update()
                End If
                pnt = New XGGeoCodeLib5.XGPoint2d
                pnt.X = rsL.Fields("x2").Value
                pnt.Y = rsL.Fields("y2").Value
                ToNode = 0
                For i = 1 To j
                    If GetDistance(pnt, Nodes(i)) < 0.01 Then
                        ToNode = i
                        Exit For
                    End If
                Next

                If ToNode = 0 Then
                    j = j + 1
                    ReDim Preserve Nodes(j)
                    Nodes(j) = pnt
                    ToNode = j
                    rsN.AddNew()
                    rsN.Fields("id").Value = j
                    rsN.Fields("x").Value = pnt.X
                    rsN.Fields("y").Value = pnt.Y
                    rsN.Update()
                End If


                ' Both rows carry the road fid and name. dist is CInt of the length, so it is
                ' rounded to a whole number.
                If p > 0 And ToNode > 0 Then

                    rsNE.AddNew()
                    rsNE.Fields("fromnode").Value = p
                    rsNE.Fields("tonode").Value = ToNode
                    rsNE.Fields("fid").Value = rsL.Fields("fid").Value

                    rsNE.Fields("description").Value = rsL.Fields("fullname").Value
                    ' The from-to row is open for an empty code or TF, B, X or T, and gets dist -1
                    ' otherwise. For example, code FT gives -1 here and the road length on the
                    ' reverse row below.
                    If oneway = "" Or oneway = "TF" Or oneway = "B" Or oneway = "X" Or oneway = "T" Then
                        rsNE.Fields("dist").Value = CInt(rsL.Fields("length").Value)
                    Else
                        rsNE.Fields("dist").Value = -1
                    End If

                    If HasArc Then
                        If Not IsDBNull(rsL.Fields("m_arc").Value) Then
                            rsNE.Fields("geometry").Value = rsL.Fields("m_arc").Value
                        End If
                    End If

                    rsNE.Update()

                    ' The reverse row is open for an empty code or FT, B, Y or F. Its geometry is
                    ' the same point list reversed, so it runs from ToNode to p.
                    rsNE.AddNew()
                    rsNE.Fields("fromnode").Value = ToNode
                    rsNE.Fields("tonode").Value = p
                    rsNE.Fields("fid").Value = rsL.Fields("fid").Value
                    rsNE.Fields("description").Value = rsL.Fields("fullname").Value
                    If oneway = "" Or oneway = "FT" Or oneway = "B" Or oneway = "Y" Or oneway = "F" Then
                        rsNE.Fields("dist").Value = CInt(rsL.Fields("length").Value)
                    Else
                        rsNE.Fields("dist").Value = -1
                    End If

                    If HasArc Then
                        If Not IsDBNull(rsL.Fields("m_arc").Value) Then
                            arc = rsL.Fields("m_arc").Value
                            psf = uti.ByteArraytoPoints(arc)
                            Array.Reverse(psf)
                            rsNE.Fields("geometry").Value = uti.PointstoByteArray(psf)
                        End If
                    End If
                    rsNE.Update()
                End If

                rsL.MoveNext()

            Loop
            GDB.CloseConnection()
            NDB.CloseConnection()
        Else
            NDB.CloseConnection()
        End If
        rsL = Nothing
        rsNE = Nothing
    End Sub

    ''' <summary>
    ''' Reads a point record: a 32-bit shape type, then X and Y as doubles, read little-endian by
    ''' BinaryReader. Any read failure sets retType to -1 and leaves the coordinates unchanged.
    ''' </summary>
    Friend Sub ReadPointShape(ByVal argC As Byte(), ByRef retType As Integer, ByRef retX As Double, ByRef retY As Double)
        Try
            Dim memStream As New MemoryStream(argC)
            Dim binStream As New BinaryReader(memStream)

            retType = binStream.ReadInt32()
            retX = binStream.ReadDouble()
            retY = binStream.ReadDouble()
        Catch ex As Exception
            retType = -1
        End Try
    End Sub

    ''' <summary>
    ''' Reads a polyline record and returns all its vertices as one PointF array, joining every part
    ''' in order. Part starts are read only to skip past them. Coordinates are narrowed from Double
    ''' to Single. Any read error returns Nothing, and a record with 0 points gives an empty array.
    ''' </summary>
    Friend Function ReadShape(ByVal argC As Byte()) As PointF()
        Try
            Dim memStream As New MemoryStream(argC)
            Dim binStream As New BinaryReader(memStream)

            Dim fileCode As Integer
            Dim partStart As Integer
            Dim minX As Double
            Dim minY As Double
            Dim numParts As Integer
            Dim numPoints As Integer
            Dim vertex As Integer
            Dim pnts() As PointF = Nothing
            Dim pnt As PointF

            fileCode = 0
            minX = 0
            minY = 0

            ' Read in Shapefile Header 
            fileCode = binStream.ReadInt32()
            ' Skip rest of unused Header 
            binStream.ReadBytes(32)
            numParts = binStream.ReadInt32()
            numPoints = binStream.ReadInt32()

            For vertex = 0 To numParts - 1
                partStart = binStream.ReadInt32()
            Next

            ReDim pnts(numPoints - 1)

            For vertex = 0 To numPoints - 1

                pnt = New PointF
                pnt.X = binStream.ReadDouble()
                pnt.Y = binStream.ReadDouble()
                pnts(vertex) = pnt


            Next

            binStream.Close()
            memStream.Close()
            memStream.Dispose()

            Return pnts
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Same build as BuildNetwork, but the road rows come from argSQL run on the geocode database.
    ''' Each road's ends are the first and last vertex of its shape blob. The caller names the FID
    ''' and description fields. When the rows have a oneway field its values are used; otherwise
    ''' argOneWay applies to every road. Rows whose shape cannot be read or has no points are
    ''' skipped.
    ''' </summary>
    Public Sub BuildNetworkfromGDB(ByVal argSQL As String, ByVal argFIDField As String, ByVal argDescField As String, ByVal argOneWay As String)
        Dim GDB As New dotNetDataConnection5.clsGsConn5
        Dim NDB As New dotNetDataConnection5.clsGsConn5
        Dim p As Integer
        Dim rsL As ADODB.Recordset, rsN As ADODB.Recordset, rsNE As ADODB.Recordset
        Dim i As Integer
        Dim oneway As String = ""
        Dim Path As String = ""
        Dim HasArc As Boolean = False
        Dim FID As Integer
        Dim j As Integer
        Dim Nodes() As XGGeoCodeLib5.XGPoint2d
        Dim pnt As XGGeoCodeLib5.XGPoint2d
        Dim FromNode As Integer
        Dim ToNode As Integer
        Dim arcN As Byte()
        Dim psf As System.Drawing.PointF()
        Dim uti As clsToByteArray

        Dim NetworkFile As String = ""

        oneway = ""
        Path = ""
        NetworkFile = ""

        GetFileName(m_GeoCodeDB, NetworkFile, Path)
        NetworkFile = Mid(NetworkFile, 1, NetworkFile.Length - 4)
        NetworkFile = NetworkFile & "_network.mdb"

        If File.Exists(Path & NetworkFile) = False Then
            ExtractMDBResourceNW(Path & NetworkFile)
        Else
            Exit Sub
        End If

        If NDB.ConnectADO_Access(Path & NetworkFile) Then
            NDB.RunQuery("delete * from tblnetwork")
            NDB.RunQuery("delete * from tblnodes")
            rsNE = NDB.GetRecordset("tblnetwork")
            rsN = NDB.GetRecordset("tblnodes")
        Else
            Exit Sub
        End If

        If GDB.ConnectADO_Access(m_GeoCodeDB) Then
            ReDim Nodes(0)
            rsL = GDB.GetRecordset(argSQL)
            ' HasArc here records whether a oneway field exists; it says nothing about geometry.
            HasArc = GDB.FieldExists(rsL, "oneway")
            uti = New clsToByteArray

            Do While rsL.EOF = False
                oneway = ""
                arcN = rsL.Fields("shape").Value
                psf = Me.ReadShape(arcN)
                If psf Is Nothing OrElse psf.Length = 0 Then
                    rsL.MoveNext()
                    Continue Do
                End If
                ' The road's from end is the first vertex of the shape.
                FID = rsL.Fields(argFIDField).Value
                pnt = New XGPoint2d
                pnt.X = psf(0).X
                pnt.Y = psf(0).Y
                If HasArc Then
                    If Not IsDBNull(rsL.Fields("oneway").Value) Then
                        oneway = rsL.Fields("oneway").Value.ToString.ToUpper
                    End If
                Else
                    oneway = argOneWay
                End If

                oneway = oneway.Trim
                If oneway.ToUpper.StartsWith("UNK") Then
                    oneway = ""
                End If

                Select Case oneway.ToUpper
                    Case "TF", "FT", "B", "X", "Y", "T", "F"
                    Case Else
                        oneway = ""
                End Select

                p = 0
                For i = 1 To j
                    If GetDistance(pnt, Nodes(i)) < 0.01 Then
                        p = i
                        Exit For
                    End If
                Next
                If p = 0 Then
                    j = j + 1
                    ReDim Preserve Nodes(j)
                    Nodes(j) = pnt
                    p = j
                    rsN.AddNew()
                    rsN.Fields("id").Value = j
                    rsN.Fields("x").Value = pnt.X
                    rsN.Fields("y").Value = pnt.Y
                    rsN.Update()
                End If
                pnt = New XGPoint2d
                ' The road's to end is the last vertex of the shape.
                pnt.X = psf(psf.Length - 1).X
                pnt.Y = psf(psf.Length - 1).Y
                ToNode = 0
                For i = 1 To j
                    If GetDistance(pnt, Nodes(i)) < 0.01 Then
                        ToNode = i
                        Exit For
                    End If
                Next

                If ToNode = 0 Then
                    j = j + 1
                    ReDim Preserve Nodes(j)
                    Nodes(j) = pnt
                    ToNode = j
                    rsN.AddNew()
                    rsN.Fields("id").Value = j
                    rsN.Fields("x").Value = pnt.X
                    rsN.Fields("y").Value = pnt.Y
                    rsN.Update()
                End If


                If p > 0 And ToNode > 0 Then

                    rsNE.AddNew()
                    rsNE.Fields("fromnode").Value = p
                    rsNE.Fields("tonode").Value = ToNode
                    rsNE.Fields("fid").Value = rsL.Fields(argFIDField).Value

                    ' A null description is stored as UNK.
                    If Not IsDBNull(rsL.Fields(argDescField).Value) Then
                        rsNE.Fields("description").Value = rsL.Fields(argDescField).Value
                    Else
                        rsNE.Fields("description").Value = "UNK"
                    End If
                    ' Same direction rules as in BuildNetwork, with the length taken from
                    ' shape_length.
                    If oneway = "" Or oneway = "TF" Or oneway = "B" Or oneway = "X" Or oneway = "T" Then
                        rsNE.Fields("dist").Value = CInt(rsL.Fields("shape_length").Value)
                    Else
                        rsNE.Fields("dist").Value = -1
                    End If


                    ' The forward geometry is the shape's vertices in the order read.
                    rsNE.Fields("geometry").Value = uti.PointstoByteArray(psf)

                    rsNE.Update()

                    rsNE.AddNew()
                    rsNE.Fields("fromnode").Value = ToNode
                    rsNE.Fields("tonode").Value = p
                    rsNE.Fields("fid").Value = rsL.Fields(argFIDField).Value
                    If Not IsDBNull(rsL.Fields(argDescField).Value) Then
                        rsNE.Fields("description").Value = rsL.Fields(argDescField).Value
                    Else
                        rsNE.Fields("description").Value = "UNK"
                    End If
                    If oneway = "" Or oneway = "FT" Or oneway = "B" Or oneway = "Y" Or oneway = "F" Then
                        rsNE.Fields("dist").Value = CInt(rsL.Fields("shape_length").Value)
                    Else
                        rsNE.Fields("dist").Value = -1
                    End If

                    ' Reverses psf in place for the reverse row. psf is replaced by the next row's
                    ' ReadShape before it is read again.
                    Array.Reverse(psf)

                    rsNE.Fields("geometry").Value = uti.PointstoByteArray(psf)
                    rsNE.Update()
                End If
                rsL.MoveNext()
            Loop
            GDB.CloseConnection()
            NDB.CloseConnection()
        Else
            NDB.CloseConnection()
        End If
        rsL = Nothing
        rsNE = Nothing
    End Sub
    ''' <summary>
    ''' Nearest node to the start point by straight-line distance over every loaded node, skipping
    ''' empty entries. Ties keep the first node found. Returns 0 when no node is loaded.
    ''' </summary>
    Private Function FindFromNode() As Integer
        Dim j, f As Integer
        Dim p As New XGGeoCodeLib5.XGPoint2d
        p.X = m_FromX
        p.Y = m_FromY
        Dim d As Double = 9999999999
        For f = 0 To m_Nodes.Length - 1
            If Not m_Nodes(f) Is Nothing Then
                If Me.GetDistance(p, m_Nodes(f)) < d Then
                    j = f
                    d = Me.GetDistance(p, m_Nodes(f))
                End If
            End If
        Next
        Return j
    End Function


    ''' <summary>
    ''' Snaps the end point to a node through the nearest link rather than the nearest node. For
    ''' each link, the point x, y from GetPerp is kept only if it lies inside the link's X and Y
    ''' range, ends included. The link with the smallest distance from the end point to that point
    ''' wins, and the link end nearer that point is returned. Returns 0 when no link qualifies, or
    ''' on any error.
    ''' </summary>
    Private Function FindtoNode2() As Integer
        Try
            Dim i, g As Integer
            Dim j, k, tn As Integer
            Dim P As New XGPoint2d
            P.X = m_ToX
            P.Y = m_ToY
            Dim mng As Double = 9999999999
            Dim pa As System.Drawing.PointF
            Dim pb As System.Drawing.PointF
            Dim pc As System.Drawing.PointF
            Dim gotfivalue As Boolean
            Dim dist As Double
            Dim distAC As Double
            Dim distBC As Double
            Dim curclosest As Integer
            Dim x As Double
            Dim y As Double
            g = m_Nodes.Length
            gotfivalue = False
            ' Row 0 is skipped. For each node i, slots 1 to 5 are visited and empty slots are
            ' ignored.
            For i = 1 To g - 1
                For j = 1 To 5
                    If m_LineArray(i, j) <> 0 Then
                        gotfivalue = True
                        pa.X = m_Nodes(i).X
                        pa.Y = m_Nodes(i).Y
                        ' k and tn keep the link's two end node ids for the choice made at the
                        ' end.
                        k = i
                        pb.X = m_Nodes(m_LineArray(i, j)).X
                        pb.Y = m_Nodes(m_LineArray(i, j)).Y
                        tn = m_LineArray(i, j)
                        pc.X = P.X
                        pc.Y = P.Y

                        If GetPerp(x, y, pa, pb, pc) = True Then
                            If pa.X > pb.X Then
                                If x < pa.X And x > pb.X Then
                                Else
                                    If x = pa.X Or x = pb.X Then
                                    Else
                                        gotfivalue = False
                                    End If
                                End If
                            Else
                                If x < pb.X And x > pa.X Then
                                Else
                                    If x = pa.X Or x = pb.X Then
                                    Else
                                        gotfivalue = False
                                    End If
                                End If
                            End If
                            If gotfivalue Then
                                If pa.Y > pb.Y Then
                                    If y < pa.Y And y > pb.Y Then
                                    Else
                                        If y = pa.Y Or y = pb.Y Then
                                        Else
                                            gotfivalue = False
                                        End If
                                    End If

                                Else
                                    If y < pb.Y And y > pa.Y Then
                                    Else
                                        If y = pa.Y Or y = pb.Y Then
                                        Else
                                            gotfivalue = False
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' Example: a link from (0,0) to (10,0) and the end point (3,4). If GetPerp
                        ' gives (3,0), x lies inside 0..10 and y equals both ends, so the link is
                        ' kept with dist 4. Since 3 < 7, the from node k is chosen.
                        If gotfivalue Then
                            dist = ((pc.X - x) ^ 2 + (pc.Y - y) ^ 2) ^ 0.5
                            ' The strict comparison keeps the first of equally near links.
                            If dist < mng Then
                                distAC = ((x - pa.X) ^ 2 + (y - pa.Y) ^ 2) ^ 0.5
                                distBC = ((x - pb.X) ^ 2 + (y - pb.Y) ^ 2) ^ 0.5
                                If distAC < distBC Then
                                    curclosest = k
                                Else
                                    curclosest = tn
                                End If
                                mng = dist

                            End If
                        End If
                    End If
                Next
            Next
            Return curclosest
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same link-based snapping as FindtoNode2, applied to the start point.
    ''' </summary>
    Private Function FindfromNode2() As Integer
        Try
            Dim i, g As Integer
            Dim j, k, tn As Integer
            Dim P As New XGPoint2d
            P.X = m_FromX
            P.Y = m_FromY
            Dim mng As Double = 9999999999
            Dim pa As System.Drawing.PointF
            Dim pb As System.Drawing.PointF
            Dim pc As System.Drawing.PointF
            Dim gotfivalue As Boolean
            Dim dist As Double
            Dim distAC As Double
            Dim distBC As Double
            Dim curclosest As Integer
            Dim x As Double
            Dim y As Double
            g = m_Nodes.Length
            gotfivalue = False
            For i = 1 To g - 1
                For j = 1 To 5
                    If m_LineArray(i, j) <> 0 Then
                        gotfivalue = True
                        pa.X = m_Nodes(i).X
                        pa.Y = m_Nodes(i).Y
                        k = i
                        pb.X = m_Nodes(m_LineArray(i, j)).X
                        pb.Y = m_Nodes(m_LineArray(i, j)).Y
                        tn = m_LineArray(i, j)
                        pc.X = P.X
                        pc.Y = P.Y

                        If GetPerp(x, y, pa, pb, pc) = True Then
                            If pa.X > pb.X Then
                                If x < pa.X And x > pb.X Then
                                Else
                                    If x = pa.X Or x = pb.X Then
                                    Else
                                        gotfivalue = False
                                    End If
                                End If
                            Else
                                If x < pb.X And x > pa.X Then
                                Else
                                    If x = pa.X Or x = pb.X Then
                                    Else
                                        gotfivalue = False
                                    End If
                                End If
                            End If
                            If gotfivalue Then
                                If pa.Y > pb.Y Then
                                    If y < pa.Y And y > pb.Y Then
                                    Else
                                        If y = pa.Y Or y = pb.Y Then
                                        Else
                                            gotfivalue = False
                                        End If
                                    End If

                                Else
                                    If y < pb.Y And y > pa.Y Then
                                    Else
                                        If y = pa.Y Or y = pb.Y Then
                                        Else
                                            gotfivalue = False
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If gotfivalue Then
                            dist = ((pc.X - x) ^ 2 + (pc.Y - y) ^ 2) ^ 0.5
                            If dist < mng Then
                                distAC = ((x - pa.X) ^ 2 + (y - pa.Y) ^ 2) ^ 0.5
                                distBC = ((x - pb.X) ^ 2 + (y - pb.Y) ^ 2) ^ 0.5
                                If distAC < distBC Then
                                    curclosest = k
                                Else
                                    curclosest = tn
                                End If
                                mng = dist

                            End If
                        End If
                    End If
                Next
            Next
            Return curclosest
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Nearest node to the end point by straight-line distance. Ties keep the first node found, and
    ''' 0 is returned when no node is loaded.
    ''' </summary>
    Private Function FindToNode() As Integer
        Dim j, f As Integer
        Dim p As New XGGeoCodeLib5.XGPoint2d
        p.X = m_ToX
        p.Y = m_ToY
        Dim d As Double = 9999999999
        For f = 0 To m_Nodes.Length - 1
            If Not m_Nodes(f) Is Nothing Then
                If Me.GetDistance(p, m_Nodes(f)) < d Then
                    j = f
                    d = Me.GetDistance(p, m_Nodes(f))
                End If
            End If
        Next

        Return j
    End Function


    ''' <summary>
    ''' Routes from the start point to the end point and returns the route as node coordinates,
    ''' destination first. retPath gets one entry per node: Start|node|distance, then name|node
    ''' left|distance of the node reached. Distances are summed link lengths, and links marked -1
    ''' are never followed. With argDist &gt; 0 the search instead covers every reachable node and
    ''' fills PBuffer and PSelect. With FindValves also set, valves met are recorded and the network
    ''' beyond them is closed.
    ''' </summary>
    Public Function FindShortestPath(ByRef retPath() As String, Optional ByVal argDist As Double = 0.0) As System.Drawing.PointF()
        Dim i, g, p, j, m, t As Integer
        Dim tc As Boolean = False
        Dim m1 As Integer = 999999999
        Dim st As String
        Dim vst As Boolean = True
        Dim sw As New System.Diagnostics.Stopwatch
        Dim yesupdate As Boolean = False
        Dim gotsp As Boolean
        Dim k As Integer
        Dim x As Integer
        Dim pta As System.Drawing.PointF
        Dim ptb As System.Drawing.PointF
        Dim closept As System.Drawing.PointF
        Dim Dax, Day As Double
        Dim gotfromnode As Boolean = False
        Dim fd As Double
        m_PointsF = Nothing
        m_ValveList = Nothing

        ' Loads the link arrays only once. After that the cached arrays, including any valve
        ' edits, are reused.
        If Me.m_LineArrayValid = False Then
            m_LineArrayValid = Me.FillLineArray
            gotfromnode = m_LineArrayValid
        Else
            gotfromnode = True
        End If
        If gotfromnode Then
            g = FindfromNode2()
            t = FindtoNode2()
            ' The search state is kept when the start node matches the last search and no buffer
            ' is asked for, so a new destination can reuse distances already found. These arrays
            ' get one slot more than m_Nodes.
            If g <> m_FromNode Or argDist > 0 Then
                ReDim m_Search(m_Nodes.Length)
                ReDim m_Dist(m_Nodes.Length)
                m_PrevNodeCnt = 0
            End If
            ' The buffer outputs are reset on every call, even when the search state is reused.
            ReDim m_PBuffer(m_Nodes.Length)
            ReDim m_PBufferDist(m_Nodes.Length)
            ReDim m_PSelect(m_Nodes.Length)
            ReDim m_PSelectDist(m_Nodes.Length)
            m_FromNode = g
            p = g
            m_Dist(g) = 0
            m_Search(g) = True
            i = 0
            sw.Start()
            Do While vst
                ' Without a buffer distance the search ends once the destination is reached and no
                ' open node (reached, not yet searched) is nearer the start, so no shorter way to it
                ' is left.
                If argDist = 0 And (p = 0 Or p = t) And m_Dist(t) > 0 Then
                    gotsp = True
                    For k = 1 To m_Nodes.Length - 1
                        If Not m_Search(k) And m_Dist(k) > 0 And m_Dist(k) < m_Dist(t) Then gotsp = False
                    Next
                    If gotsp Then
                        ' a destination taken but not yet searched stays open for a later search
                        ' from the same start
                        m_Search(p) = False
                        Exit Do
                    End If
                End If
                If p > 0 Then
                Else
                    p = GetNextNode(t)
                End If

                ' No open node remains, so every reachable node has been searched.
                If p = 0 Then
                    Exit Do
                End If

                m_Search(p) = True
                i = m_Dist(p)

                m1 = 999999999
                j = 0
                yesupdate = False
                ' Relaxes each link of p in slot order. j ends as the updated neighbour with the
                ' smallest new distance, and it is expanded next without a call to GetNextNode.
                For m = 1 To 5

                    If m_LineArray(p, m) = 0 Then
                        Exit For
                    End If
                    ' Links back into the start node g are skipped, so its distance of 0 is never
                    ' overwritten.
                    If m_LineArray(p, m) > 0 And Not m_LineArray(p, m) = g Then
                        If Not (m_LineDist(p, m) = -1) Then
                            ' An m_Dist of 0 means not yet reached, so the first distance found is
                            ' taken whatever its size.
                            If m_Dist(m_LineArray(p, m)) = 0 Or m_LineDist(p, m) + i < m_Dist(m_LineArray(p, m)) Then
                                m_Dist(m_LineArray(p, m)) = m_LineDist(p, m) + i
                                If argDist > 0 Then
                                    If i < argDist Then
                                        m_PSelect(p).X = m_Nodes(p).X
                                        m_PSelect(p).Y = m_Nodes(p).Y
                                        m_PSelectDist(p) = i
                                    End If
                                    ' The link crosses the buffer edge: p is inside and the
                                    ' neighbour is at or beyond argDist. The point is placed on
                                    ' the straight line from p toward the neighbour at the
                                    ' fraction (argDist - i) / link length. Example: p at (0,0)
                                    ' with i = 70, a neighbour at (50,0), a link of 50 and argDist
                                    ' 100 give (30,0). Only one point is kept per p, so a later
                                    ' crossing link overwrites it.
                                    If i < argDist And m_Dist(m_LineArray(p, m)) >= argDist Then
                                        Dax = m_Nodes(m_LineArray(p, m)).X - m_Nodes(p).X
                                        Day = m_Nodes(m_LineArray(p, m)).Y - m_Nodes(p).Y
                                        m_PBuffer(m_LineArray(p, m)) = New System.Drawing.PointF
                                        m_PBuffer(p).X = m_Nodes(p).X + Dax * (argDist - i) / m_LineDist(p, m)
                                        m_PBuffer(p).Y = m_Nodes(p).Y + Day * (argDist - i) / m_LineDist(p, m)
                                        m_PBufferDist(p) = i
                                    ElseIf i >= argDist Then
                                        m_PBuffer(p) = New System.Drawing.PointF
                                        m_PBufferDist(p) = 0
                                    End If

                                    ' Valve mode: a valve on the link adds its id to ValveList.
                                    ' Away from the start node, the neighbour is closed and all
                                    ' its outgoing links are set to -1, so the search does not go
                                    ' past the valve.
                                    If Me.m_FindValves Then
                                        If m_LineValve(p, m) > 0 Then
                                            Me.AddtoValveList(m_LineValve(p, m))
                                            If p <> m_FromNode And Not m_LineArray(p, m) = m_FromNode Then
                                                m_Search(m_LineArray(p, m)) = True
                                                For k = 1 To 5
                                                    If m_LineArray(m_LineArray(p, m), k) > 0 Then
                                                        m_LineDist(m_LineArray(p, m), k) = -1
                                                    End If
                                                Next
                                            Else
                                                'now check to see of other nodes are on the same line if found then dont add them
                                                fd = 9999999
                                                ' Among p's links, x becomes the one whose segment
                                                ' holds the point from GetPerp that is nearest the
                                                ' start coordinates, as checked by PointisBetween. x
                                                ' stays 0 if no segment holds one.
                                                x = 0
                                                For k = 1 To 5
                                                    If m_LineArray(p, k) > 0 Then
                                                        pta.X = m_Nodes(p).X
                                                        pta.Y = m_Nodes(p).Y
                                                        ptb.X = m_Nodes(m_LineArray(p, k)).X
                                                        ptb.Y = m_Nodes(m_LineArray(p, k)).Y
                                                        closept.X = 0
                                                        closept.Y = 0
                                                        If GetPerp(closept.X, closept.Y, pta, ptb, New System.Drawing.PointF(m_FromX, m_FromY)) Then
                                                            If PointisBetween(pta, ptb, closept) Then
                                                                If GetDistanceF(closept, New PointF(m_FromX, m_FromY)) < fd Then
                                                                    fd = GetDistanceF(closept, New PointF(m_FromX, m_FromY))
                                                                    x = k
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                                ' Every other link of p gets length -1, and its
                                                ' neighbour is marked searched with distance
                                                ' 9999999, so only the link holding the start point
                                                ' is followed. These -1 values stay in m_LineDist
                                                ' while LineArrayValid remains True.
                                                For k = 1 To 5
                                                    If m_LineArray(p, k) > 0 Then
                                                        If k <> x Then
                                                            If m_LineArray(p, k) > 0 Then
                                                                m_LineDist(p, k) = -1
                                                                m_Search(m_LineArray(p, k)) = True
                                                                m_Dist(m_LineArray(p, k)) = 9999999
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                            yesupdate = True
                                        End If
                                    End If
                                Else
                                    ' Without a buffer distance, a node whose distance drops is open
                                    ' again, so its links are followed from the shorter distance.
                                    ' With a buffer, the search runs until GetNextNode finds
                                    ' nothing, so it covers every reachable node.
                                    m_Search(m_LineArray(p, m)) = False
                                End If
                                If m_Dist(m_LineArray(p, m)) < m1 Then
                                    m1 = m_Dist(m_LineArray(p, m))
                                    j = m_LineArray(p, m)
                                End If
                            End If
                        End If
                    End If
                Next

                ' p is recorded as expanded, for GetNextNode to rescan later.
                m_PrevNodeCnt = m_PrevNodeCnt + 1
                ReDim Preserve m_PrevNode(m_PrevNodeCnt - 1)

                m_PrevNode(m_PrevNodeCnt - 1) = p
                p = j
                ' j is closed before it is expanded. When no neighbour was updated, j is 0 and the
                ' next pass asks GetNextNode for an open node.
                m_Search(j) = True

                If gotsp Then Exit Do

            Loop
            j = t

            ' A t of 0 means no end node was found. The path arrays then keep what an earlier call
            ' left, and the returned points are Nothing.
            If t > 0 Then
                vst = True
                p = t
                ' ReDim Preserve to one slot keeps only the first entry, which is overwritten
                ' next, so any earlier route is dropped.
                ReDim Preserve m_Path(0)
                ReDim Preserve m_PathDesc(0)
                m_Path(0) = t
                m_PathDesc(0) = "Start|" & t.ToString & "|" & m_Dist(t).ToString
                m_PathCnt = 1
                ' Each step moves to the neighbour with the smallest positive distance below the
                ' current one among those with an open link toward p that makes up p's distance
                ' (the neighbour's distance plus the link is no more than p's). A direct link from
                ' the start node is taken at once when its length makes up p's distance. If no
                ' neighbour qualifies, the walk stops and the path ends short of the start.
                Do While vst
                    m1 = m_Dist(p)
                    j = 0
                    For m = 1 To 5
                        ' A link to the start node is checked on its own because the start's
                        ' distance is 0, and the positive-distance test below would never pick it.
                        If m_LineArray(p, m) = g Then
                            tc = True
                            For k = 1 To 5
                                If m_LineArray(g, k) = p Then
                                    If m_LineDist(g, k) <> -1 And m_LineDist(g, k) <= m_Dist(p) Then
                                        tc = False
                                    End If
                                End If
                            Next
                            If tc = False Then
                                j = m_LineArray(p, m)
                                m1 = m_Dist(m_LineArray(p, m))
                                st = m_LineDesc(p, m)
                                Exit For
                            End If
                        Else
                            If m_LineArray(p, m) = 0 Then
                                Exit For
                            End If
                            ' Example: p has distance 30. Neighbour a at 20 with an open link a to
                            ' p of 10 qualifies, since 20 + 10 <= 30. Neighbour b at 25 with a
                            ' link of 12 does not, since 37 > 30. The walk moves to a.
                            If m_Dist(m_LineArray(p, m)) > 0 Then
                                tc = True
                                For k = 1 To 5
                                    If m_LineArray(m_LineArray(p, m), k) = p Then
                                        If m_LineDist(m_LineArray(p, m), k) <> -1 And m_Dist(m_LineArray(p, m)) + m_LineDist(m_LineArray(p, m), k) <= m_Dist(p) Then
                                            tc = False
                                        End If
                                    End If
                                Next
                                If tc = False Then
                                    If m_Dist(m_LineArray(p, m)) < m1 Then
                                        j = m_LineArray(p, m)
                                        m1 = m_Dist(m_LineArray(p, m))
                                        st = m_LineDesc(p, m)
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If j > 0 Then
                        m_PathCnt = m_PathCnt + 1
                        ReDim Preserve m_Path(m_PathCnt - 1)
                        ReDim Preserve m_PathDesc(m_PathCnt - 1)
                        m_Path(m_PathCnt - 1) = j
                        ' The description holds the link name, the node left and the distance of
                        ' the node reached.
                        m_PathDesc(m_PathCnt - 1) = st & "|" & p.ToString & "|" & m1.ToString
                        If j = g Then
                            Exit Do
                        Else
                            p = j
                        End If
                    Else
                        Exit Do
                    End If
                Loop
                ' The elapsed search time goes to the debug output. The watch then runs on to
                ' cover building the point list.
                sw.Stop()
                Debug.Print(sw.ElapsedMilliseconds)
                sw.Start()

                ' The coordinates follow m_Path, so the first point is the destination, and the
                ' last is the start when the walk reached it.
                ReDim m_PointsF(m_PathCnt - 1)
                Dim pt As PointF
                For i = 0 To m_PathCnt - 1
                    pt = New PointF
                    pt.X = m_Nodes(m_Path(i)).X
                    pt.Y = m_Nodes(m_Path(i)).Y
                    m_PointsF(i) = pt
                Next
            End If
            sw.Stop()
            Debug.Print(sw.ElapsedMilliseconds)


        End If
        ' retPath receives the same array the class keeps, not a copy.
        retPath = m_PathDesc
        Return m_PointsF
    End Function

    ''' <summary>
    ''' Explores from the node nearest the start point until the node being expanded is more than
    ''' argDist away. It then walks back from that node to the start and returns the coordinates,
    ''' farthest node first. Each call reloads the link arrays, which also resets m_Search and
    ''' m_Dist.
    ''' </summary>
    Friend Function FindDistancePath(ByVal argDist As Integer) As System.Drawing.PointF()
        Dim i, g, p, j, tc, m As Integer
        Dim m1 As Integer = 999999999
        Dim st As String
        Dim vst As Boolean = True
        Dim pt As PointF


        m_PointsF = Nothing
        If FillLineArray() Then
            ' Uses the nearest node by plain distance, not the link-based snapping that
            ' FindShortestPath uses.
            g = FindFromNode()
            m_PrevNodeCnt = 0
            p = g
            m_Dist(g) = 0
            m_Search(g) = True
            i = 0
            Do While vst
                If p > 0 Then
                Else
                    ' tc is never assigned, so it is 0 and GetNextNode skips no expanded node.
                    p = GetNextNode(tc)
                End If

                If p = 0 Then
                    Exit Do
                End If

                m_Search(p) = True
                i = m_Dist(p)
                ' Stops at the first expanded node beyond argDist, and p stays that node to start
                ' the walk back. Example: with argDist 100, a next node at 104 ends the search
                ' with p at that node.
                If i > argDist Then
                    Exit Do
                End If

                m1 = 999999999
                j = 0

                For m = 1 To 5
                    If m_LineArray(p, m) = 0 Then
                        Exit For
                    End If
                    If m_LineArray(p, m) > 0 And m_LineDist(p, m) <> -1 Then
                        If m_Dist(m_LineArray(p, m)) = 0 Or m_LineDist(p, m) + i < m_Dist(m_LineArray(p, m)) Then
                            m_Dist(m_LineArray(p, m)) = m_LineDist(p, m) + i

                            If m_LineArray(p, m) = tc Then
                                j = 0
                                Exit For
                            End If
                            If m_Dist(m_LineArray(p, m)) < m1 Then
                                m1 = m_Dist(m_LineArray(p, m))
                                j = m_LineArray(p, m)
                            End If
                        End If
                    End If
                Next

                m_PrevNodeCnt = m_PrevNodeCnt + 1
                ReDim Preserve m_PrevNode(m_PrevNodeCnt - 1)

                m_PrevNode(m_PrevNodeCnt - 1) = p
                p = j
                m_Search(j) = True

            Loop

            ' The walk back starts from the node at which the search stopped.
            j = p
            If j = p Then
                vst = True
                ReDim Preserve m_Path(0)
                ReDim Preserve m_PathDesc(0)
                m_Path(0) = p
                m_PathDesc(0) = "Start"
                m_PathCnt = 1
                Do While vst
                    m1 = m_Dist(p)
                    j = 0
                    For m = 1 To 5
                        ' A direct link to the start node ends the walk at once, without a
                        ' distance check.
                        If m_LineArray(p, m) = g Then
                            j = m_LineArray(p, m)
                            m1 = m_Dist(m_LineArray(p, m))
                            st = m_LineDesc(p, m)
                            Exit For
                        End If
                        If m_LineArray(p, m) = 0 Then
                            Exit For
                        End If
                        ' Otherwise the walk moves to the reached neighbour with the smallest
                        ' distance below the current node's. The step looks at distances only, not
                        ' at link lengths or -1 marks.
                        If m_Dist(m_LineArray(p, m)) > 0 Then
                            If m_Dist(m_LineArray(p, m)) < m1 Then
                                j = m_LineArray(p, m)
                                m1 = m_Dist(m_LineArray(p, m))
                                st = m_LineDesc(p, m)
                            End If
                        End If
                    Next
                    If j > 0 Then
                        m_PathCnt = m_PathCnt + 1
                        ReDim Preserve m_Path(m_PathCnt - 1)
                        ReDim Preserve m_PathDesc(m_PathCnt - 1)
                        m_Path(m_PathCnt - 1) = j
                        m_PathDesc(m_PathCnt - 1) = st

                        If j = g Then
                            Exit Do
                        Else
                            p = j
                        End If
                    Else
                        Exit Do
                    End If
                Loop

                ReDim m_PointsF(m_PathCnt - 1)

                For i = 0 To m_PathCnt - 1
                    pt = New PointF
                    pt.X = m_Nodes(m_Path(i)).X
                    pt.Y = m_Nodes(m_Path(i)).Y
                    m_PointsF(i) = pt
                Next
            End If
        End If
        Return m_PointsF
    End Function

    ''' <summary>
    ''' Finds an open node to expand when the last expansion updated nothing. It scans expanded
    ''' nodes in m_PrevNode order, skipping argCur, and relaxes their links again. It returns the
    ''' first link target that is open with a positive distance, not the nearest one, which is why
    ''' FindShortestPath checks for a nearer open node before stopping. Returns 0 when no node is
    ''' open.
    ''' </summary>
    Private Function GetNextNode(ByVal argCur As Integer) As Integer
        Dim p As Integer = 0
        Dim j, m As Integer
        For p = 0 To m_PrevNodeCnt - 1
            If m_PrevNode(p) <> argCur Then
                For m = 1 To 5
                    j = m_LineArray(m_PrevNode(p), m)
                    If j = 0 Then
                        Exit For
                    End If

                    If Not (m_LineDist(m_PrevNode(p), m) = -1) Then
                        ' Unreached targets have distance 0, which no sum of non-negative lengths
                        ' can beat, so this shortens only nodes already reached.
                        If m_Dist(m_PrevNode(p)) + m_LineDist(m_PrevNode(p), m) < m_Dist(j) Then
                            m_Dist(j) = m_Dist(m_PrevNode(p)) + m_LineDist(m_PrevNode(p), m)
                            ' shortened from a node that is open again (routing), it is open again too
                            If Not m_Search(m_PrevNode(p)) Then m_Search(j) = False
                        End If
                        If m_Search(j) = False And m_Dist(j) > 0 Then
                            Return j
                        End If
                    End If
                Next
            End If
        Next

        Return 0
    End Function
    ''' <summary>
    ''' Loads the network file into m_Nodes and the (node, slot) link arrays. It sizes m_Search and
    ''' m_Dist to the node count, which clears any earlier search. Returns False after showing a
    ''' message when the file is missing or cannot be opened.
    ''' </summary>
    Private Function FillLineArray() As Boolean
        Dim Path As String = ""
        Dim i, j, fn, tn, d, valve As Integer
        Dim n As Integer
        Dim pDesc As String
        Dim rs As ADODB.Recordset
        Dim GDB As New dotNetDataConnection5.clsGsConn5
        Dim pt As XGGeoCodeLib5.XGPoint2d
        Dim geom As Object = Nothing
        Dim bhasvalve As Boolean = False
        Dim NetworkFile As String = ""
        Path = ""
        NetworkFile = ""
        GetFileName(m_GeoCodeDB, NetworkFile, Path)
        NetworkFile = Mid(NetworkFile, 1, NetworkFile.Length - 4)
        NetworkFile = NetworkFile & "_network.mdb"

        If File.Exists(Path & NetworkFile) = False Then
            MsgBox("Networking file not found. ", vbOKOnly, "GeoSync XG")
            Return False
        End If

        If GDB.ConnectADO_Access(Path & NetworkFile) Then
            rs = GDB.GetRecordset("tblnodes")
            n = GDB.CountRecords(rs)
            ' The array is sized by the row count and nodes are placed at their id, so ids must
            ' lie between 0 and that count. The build methods write ids 1 to n.
            ReDim m_Nodes(n)
            Do While rs.EOF = False
                pt = New XGGeoCodeLib5.XGPoint2d
                pt.X = rs.Fields("x").Value
                pt.Y = rs.Fields("y").Value
                m_Nodes(CInt(rs.Fields("id").Value)) = pt
                rs.MoveNext()
            Loop

            ReDim m_Search(n)
            ReDim m_Dist(n)
            rs = GDB.GetRecordset("tblnetwork")
            ' Valve ids and geometry are read only when tblnetwork has a geometry field. The valve
            ' id comes from hasvalve, with 0 for null.
            bhasvalve = GDB.FieldExists(rs, "geometry")
            If rs.EOF = False Then

                ' These arrays keep their old sizes when tblnetwork has no rows.
                ReDim m_LineArray(n, 5)
                ReDim m_LineDist(n, 5)
                ReDim m_LineDesc(n, 5)
                ReDim m_LineValve(n, 5)
                ReDim m_LineGeom(n, 5)
                Do While rs.EOF = False

                    fn = rs.Fields("fromnode").Value
                    tn = rs.Fields("tonode").Value
                    d = rs.Fields("dist").Value
                    pDesc = rs.Fields("description").Value.ToString
                    If bhasvalve Then
                        If Not IsDBNull(rs.Fields("hasvalve").Value) Then
                            valve = rs.Fields("hasvalve").Value
                        Else
                            valve = 0
                        End If

                        If Not IsDBNull(rs.Fields("geometry").Value) Then
                            geom = rs.Fields("geometry").Value
                        Else
                            geom = Nothing
                        End If
                    End If

                    ' Each row fills the first empty slot of its from node. A node with more than
                    ' five outgoing links keeps the first five rows read, and the rest are
                    ' dropped.
                    For j = 1 To 5
                        If m_LineArray(fn, j) = 0 Then
                            m_LineArray(fn, j) = tn
                            m_LineDist(fn, j) = d
                            m_LineDesc(fn, j) = pDesc
                            If bhasvalve Then
                                m_LineValve(fn, j) = valve

                                If Not geom Is Nothing Then
                                    m_LineGeom(fn, j) = geom
                                End If
                            End If


                            Exit For
                        End If
                    Next

                    rs.MoveNext()
                Loop
            End If
            GDB.CloseConnection()
            FillLineArray = True
        Else
            MsgBox("Could not connect to Network file. ", vbOKOnly, "GeoSync XG")
            FillLineArray = False
            Exit Function
        End If
        GDB = Nothing
        rs = Nothing
    End Function

    ''' <summary>
    ''' Assigns a new clsdnErr to gvarErr, which ExtractMDBResourceNW uses to clear, log and record
    ''' errors. Each new instance replaces the one set before.
    ''' </summary>
    Public Sub New()
        gvarErr = New clsdnErr
    End Sub

End Class
