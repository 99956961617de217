Partial Class frmXGGsGO

    ''' <summary>
    ''' Both snap layers share this field list. AddSnapRow writes the column as "snapdate", so the
    ''' "^(date)" suffix only marks the field for BuildGseXMLDataset and is not part of the column
    ''' name.
    ''' </summary>
    Private Shared ReadOnly m_SnapFields() As String = {"subject", "message", "sender", "senderid", "address", "city", "state", "zipcode", "county", "country", "source", "msgtype", "snapdate^(date)"}

    ''' <summary>The GSE layer (BuildGseXMLDataset) of the project's point snaps (table goposts), one row per post.</summary>
    Public Function BuildGseXMLGeoMessages(ByVal argProjectID As String) As DataSet
        Dim ds As DataSet = BuildGseXMLDataset(m_SnapFields)
        ' One row per post. A project with no posts gives a dataset holding only its settings row.
        For Each p As GoPostEntity In m_PubBlob.QueryGoPosts(argProjectID)
            AddSnapRow(ds, p, "point", "")
        Next
        AddSnapSettings(ds, "point", "GeoSnap Points")
        Return ds
    End Function

    ''' <summary>The GSE layer of the project's line snaps (table golines); each row keeps the line's geometry.</summary>
    Public Function BuildGseXMLGeoMessages2(ByVal argProjectID As String) As DataSet
        Dim ds As DataSet = BuildGseXMLDataset(m_SnapFields)
        For Each l As GoLineEntity In m_PubBlob.QueryGoLines(argProjectID)
            ' AddSnapRow takes a GoPostEntity, so each line fills the same columns as a post; only
            ' the geometry text is added.
            AddSnapRow(ds, l, "polyline", l.Geometry)
        Next
        AddSnapSettings(ds, "polyline", "GeoSnap Lines")
        Return ds
    End Function

    Private Sub AddSnapRow(ByVal argDS As DataSet, ByVal argPost As GoPostEntity, ByVal argType As String, ByVal argGeometry As String)
        Dim r As DataRow = argDS.Tables(0).NewRow
        r("subject") = argPost.Subject
        r("message") = argPost.Message
        r("sender") = argPost.SenderName
        r("senderid") = argPost.SenderID
        r("address") = argPost.Address
        r("city") = argPost.City
        r("state") = argPost.State
        r("zipcode") = argPost.ZipCode
        r("county") = argPost.County
        r("country") = argPost.Country
        r("source") = argPost.AddressSource
        r("msgtype") = argPost.MsgType
        r("snapdate") = argPost.MessageDate
        ' The entity's row key becomes the feature id muid_g.
        r("muid_g") = argPost.RowKey
        ' Position and bounds all come from one longitude/latitude. For lon -84.5 and lat 38.0,
        ' minx = maxx = -84.5 and miny = maxy = 38.0, a zero-size box even for lines.
        r("x1") = argPost.Longitude
        r("y1") = argPost.Latitude
        r("minx") = argPost.Longitude
        r("maxx") = argPost.Longitude
        r("miny") = argPost.Latitude
        r("maxy") = argPost.Latitude
        r("m_arc") = ""
        r("m_arctype") = ""
        r("geometry") = argGeometry
        r("geometrytype") = argType
        ' Length and area are written as 0 for points and lines alike.
        r("gslength") = 0
        r("gsarea") = 0
        r("FlagReview") = "0"
        argDS.Tables(0).Rows.Add(r)
    End Sub

    Private Sub AddSnapSettings(ByVal argDS As DataSet, ByVal argType As String, ByVal argDescription As String)
        ' The layer settings go into the dataset's second table, one row per layer.
        Dim r As DataRow = argDS.Tables(1).Rows.Add
        r("projection") = "Geographic"
        ' Zoom range 1 to 19, with at most 500 features drawn.
        r("minimumzoom") = 1
        r("maximumzoom") = 19
        r("sdate") = Date.Now
        r("geometrytype") = argType
        r("MaxDrawFeatures") = 500
        r("SearchPrompt") = "Search by SUBJECT"
        r("Description") = argDescription
    End Sub

End Class
