' Runs a road-segment consistency check on an Access database, edits field-match expressions, and
' stores a description setting, all from one form. The road check walks each distinct road name,
' reads its segments in address order, tests whether the segments join end to end and whether
' their address ranges and city, ESN and zip values stay consistent, then writes one Y/N summary
' row per road into roadanalysis. The expression editor seeds a picker dialog with string-typed
' layers and writes the chosen fields back as one "FN$:"-prefixed, "+"-joined string. Progress
' events raised by the object assigned through Obj drive the progress bar.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class frmGeoCodeDBBuilder
    Private Const MODULE_NAME As String = "frmGeoCodeDBBuilder."

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure WM_MOVINGRECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' These fields back Left1 and Top1 and hold a position separate from the form's own Left and
    ''' Top.
    ''' </summary>
    Private mvarLeft As Integer
    Private mvarTop As Integer
    Public Const WM_MOVING As Integer = &H216

    ''' <summary>
    ''' WithEvents is what connects m_Obj_ProgressPercent to this object's ProgressPercent event,
    ''' and reassigning the field moves that handler to the new object.
    ''' </summary>
    Friend WithEvents m_Obj As clsXGGeoCodeDB
    ''' <summary>
    ''' The property can only be set, so the caller hands in the object whose progress this form
    ''' displays.
    ''' </summary>
    Friend WriteOnly Property Obj() As clsXGGeoCodeDB
        Set(ByVal Value As clsXGGeoCodeDB)
            m_Obj = Value
        End Set
    End Property

    Friend Property Left1() As Integer
        Get
            Left1 = mvarLeft
        End Get
        Set(ByVal vData As Integer)
            mvarLeft = vData
        End Set
    End Property

    Friend Property Top1() As Integer
        Get
            Top1 = mvarTop
        End Get
        Set(ByVal vData As Integer)
            mvarTop = vData
        End Set
    End Property

    ''' <summary>
    ''' Every message goes on to the base handler. On Error Resume Next stops an error in the check
    ''' from skipping that call.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        On Error Resume Next
        If m.Msg = WM_MOVING Then
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    End Sub

    ''' <summary>
    ''' Visibility is applied on every call, but only values from 0 to 99 reach the bar, and
    ''' anything else, including 100 and negatives, resets it to 0. For example, 50 sets the bar to
    ''' 50 and pumps messages, while 100 sets it to 0.
    ''' </summary>
    Private Sub m_Obj_ProgressPercent(ByVal argPCT As Integer, ByVal argVisible As Boolean) _
        Handles m_Obj.ProgressPercent
        ProgressBar1.Visible = argVisible
        If argPCT >= 0 And argPCT < 100 Then
            ProgressBar1.Value = argPCT
            ' Messages are pumped only at 26, 50 and 76, so a long synchronous run repaints the
            ' form three times without paying for DoEvents on every tick.
            If argPCT = 26 Then
                Application.DoEvents()
            End If
            If argPCT = 50 Then
                Application.DoEvents()
            End If
            If argPCT = 76 Then
                Application.DoEvents()
            End If
        Else
            ProgressBar1.Value = 0
        End If
    End Sub

    Private Sub cmdConstant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConstant.Click
    End Sub

    ''' <summary>
    ''' Opens the field picker for the active match row and saves the chosen fields as a
    ''' concatenation expression.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim frmPFields As New frmPickFields
        Dim aItem As ListViewItem
        Dim mystring As String = ""
        Dim arrExp() As String
        Dim aText As String = ""

        For Each litem As ListViewItem In lsvLayers.Items
            ' Only layers whose second column reads STRING, in any case, are offered as choices.
            If litem.SubItems(1).Text.ToUpper = "STRING" Then
                frmPFields.ListBox1.Items.Add(litem.Text)
            End If
        Next

        ' The target row is index 1 of lsvMatch2 when that list is shown, otherwise index 0 of
        ' lsvMatch. The same choice is repeated after the dialog closes.
        If lsvMatch2.Visible = True Then
            aItem = lsvMatch2.Items(1)
        Else
            aItem = lsvMatch.Items(0)
        End If
        If aItem.SubItems.Count > 1 Then
            mystring = aItem.SubItems(1).Text
            ' An existing expression is split into its parts to preselect them. For example,
            ' "FN$:CITY+ZIP" puts CITY and ZIP into ListBox2, empty pieces from "++" are skipped,
            ' and a value without the prefix preselects nothing.
            If mystring.StartsWith("FN$:") Then
                mystring = mystring.Remove(0, 4)
                arrExp = mystring.Split("+"c)
                For Each stritem As String In arrExp
                    If stritem = "" Then
                    Else
                        frmPFields.ListBox2.Items.Add(stritem)
                    End If
                Next
            Else
                mystring = ""
            End If
        Else
            mystring = ""
        End If

        frmPFields.ShowDialog()
        ' The row is changed only when the dialog was not cancelled. The string is then rebuilt
        ' from ListBox2 in its current order.
        If frmPFields.Cancel = False Then
            mystring = ""
            For Each item As Object In frmPFields.ListBox2.Items
                aText = item
                mystring = mystring & aText & "+"
            Next
            ' This drops the trailing separator, so A and B give "A+B", and an empty ListBox2
            ' gives just "FN$:".
            mystring = mystring.TrimEnd("+"c)
            If lsvMatch2.Visible = True Then
                aItem = lsvMatch2.Items(1)
            Else
                aItem = lsvMatch.Items(0)
            End If
            ' Switches the row's icon to image 5 of its image list once it holds an expression.
            aItem.ImageIndex = 5
            ' A row with only its text column gets a new subitem, and otherwise the existing
            ' second column is overwritten.
            If aItem.SubItems.Count = 1 Then
                aItem.SubItems.Add("FN$:" & mystring)
            Else
                aItem.SubItems(1).Text = "FN$:" & mystring
            End If
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        frmPFields.Dispose()
        frmPFields = Nothing
    End Sub


    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ShowHelpTopic("http://help.example/index.php?option=com_content&view=article&id=125")
    End Sub

    ''' <summary>
    ''' Rebuilds roadanalysis from scratch, one summary row per distinct fullname, by scanning that
    ''' road's segments in ascending low order.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click


        Dim myConn As New dotNetDataConnection5.clsGsConn5
        ' connOpen lets the Catch block close the connection only when it was actually opened.
        Dim connOpen As Boolean = False
        Try
            Dim roadsRS As ADODB.Recordset
            Dim tempRS As ADODB.Recordset
            Dim newRS As ADODB.Recordset

            Dim currentx2 As Double = 0
            Dim currenty2 As Double = 0
            Dim currentx1 As Double = 0
            Dim currenty1 As Double = 0
            Dim nextx As Double = 0
            Dim nexty As Double = 0

            Dim network As Boolean = True
            Dim overlap As Boolean = False
            Dim gap As Boolean = False
            Dim commvar As Boolean = False
            Dim esnvar As Boolean = False
            Dim reversed As Boolean = False
            Dim zipvar As Boolean = False

            Dim fullname As String = ""
            Dim RdSql As String = ""


            Dim city As String = ""
            Dim zipcode As String = ""
            Dim esn As String = ""

            Dim startlow As Integer = 0
            Dim counter As Integer = 0
            Dim distance As Double = 0

            Dim currhigh As Integer = 0
            Dim currlow As Integer = 0

            Me.Cursor = Cursors.WaitCursor

            myConn.Password = "YOUR_DB_PASSWORD"
            If myConn.ConnectADO_Access(txtDB.Text) = True Then
                connOpen = True

                ' The first query checks that the table can be opened before its rows are deleted.
                ' The recordset is then fetched again so AddNew works on the emptied table.
                tempRS = myConn.GetRecordset("select * from roadanalysis")
                If tempRS Is Nothing Then
                    MsgBox("Could not open RoadAnalysis Table")
                Else
                    myConn.RunQuery("delete * from roadanalysis")
                    tempRS = myConn.GetRecordset("select * from roadanalysis")

                    roadsRS = myConn.GetRecordset("select * from qrydistinctroads")
                    While Not roadsRS.EOF

                        fullname = roadsRS.Fields("fullname").Value
                        ' Doubling single quotes keeps names such as O'Brien from ending the SQL
                        ' literal early.
                        RdSql = "select * from roadslayer where fullname = '" & fullname.Replace("'", "''") & "' order by low"
                        newRS = myConn.GetRecordset(RdSql)
                        ' Every flag, counter and coordinate is reset for each road, so results
                        ' never carry over from the previous name.
                        currentx2 = 0
                        currenty2 = 0
                        network = True
                        overlap = False
                        gap = False
                        reversed = False
                        commvar = False
                        esnvar = False
                        zipvar = False
                        distance = 0

                        startlow = 0
                        counter = 0
                        currlow = 0
                        currhigh = 0
                        While Not newRS.EOF

                            counter = counter + 1
                            'check to see if this particular segment is reversed from prev on
                            If newRS.Fields("reversed").Value = "Y" Then
                                currentx1 = newRS.Fields("x2").Value
                                currenty1 = newRS.Fields("y2").Value
                                nextx = newRS.Fields("x1").Value
                                nexty = newRS.Fields("y1").Value
                                reversed = True
                            Else
                                nextx = newRS.Fields("x2").Value
                                nexty = newRS.Fields("y2").Value
                                currentx1 = newRS.Fields("x1").Value
                                currenty1 = newRS.Fields("y1").Value
                            End If


                            ' A zero x for the previous end is treated as "no previous segment",
                            ' so the first segment only records its end point.
                            If currentx2 = 0 Then
                                currentx2 = nextx
                                currenty2 = nexty
                            Else
                                ' This is the straight-line distance from the previous segment's
                                ' end to this segment's start. For example, an end at (10,10) and
                                ' a start at (10,10.05) gives 0.05, so the road still joins up,
                                ' while a start at (10,10.2) gives 0.2, which is over 0.1 and sets
                                ' network to N.
                                distance = ((currentx2 - currentx1) ^ 2 + (currenty2 - currenty1) ^ 2) ^ 0.5
                                If distance > 0.1 Then
                                    network = False
                                End If
                                currentx2 = nextx
                                currenty2 = nexty
                            End If

                            ' A count of one marks the first segment. Its values become the baseline, and
                            ' currlow keeps that first low for the summary row.
                            If counter = 1 Then
                                ' Despite its name, startlow holds a high value, the previous
                                ' segment's high, and it is the reference that later lows are
                                ' tested against.
                                startlow = newRS.Fields("high").Value
                                currlow = newRS.Fields("low").Value
                                currhigh = startlow
                                If IsDBNull(newRS.Fields("city").Value) = False Then
                                    city = newRS.Fields("city").Value
                                Else
                                    city = ""
                                End If
                                If IsDBNull(newRS.Fields("zipcode").Value) = False Then
                                    zipcode = newRS.Fields("zipcode").Value
                                Else
                                    zipcode = ""
                                End If
                                If IsDBNull(newRS.Fields("esn").Value) = False Then
                                    esn = newRS.Fields("esn").Value.ToString
                                Else
                                    esn = ""
                                End If
                            Else
                                'check low value to see if highlow is out of sequence
                                'first check to see if we're going backwards ie high to low...
                                If newRS.Fields("low").Value < startlow Then
                                    overlap = True
                                End If

                                If (newRS.Fields("low").Value - startlow) > 2 Then
                                    gap = True
                                End If

                                'now, set start low back to the high value
                                startlow = newRS.Fields("high").Value
                                ' Because rows arrive ordered by low, currhigh ends up as the high
                                ' of the last segment read, not necessarily the largest high.
                                currhigh = startlow


                                'now check the municipality, esn, and zip code
                                If IsDBNull(newRS.Fields("city").Value) = False Then
                                    If Not (city = newRS.Fields("city").Value) Then
                                        commvar = True
                                    End If
                                Else
                                    If city <> "" Then
                                        commvar = True
                                    End If
                                End If
                                If IsDBNull(newRS.Fields("esn").Value) = False Then
                                    If esn <> newRS.Fields("esn").Value.ToString Then
                                        esnvar = True
                                    End If
                                Else
                                    If esn <> "" Then
                                        esnvar = True
                                    End If
                                End If
                                If IsDBNull(newRS.Fields("zipcode").Value) = False Then
                                    If Not (zipcode = newRS.Fields("zipcode").Value) Then
                                        zipvar = True
                                    End If
                                Else
                                    If zipcode <> "" Then
                                        zipvar = True
                                    End If
                                End If

                            End If

                            newRS.MoveNext()
                        End While
                        ' After all of the road's segments are read, its flags are written out as
                        ' one Y/N row.
                        newRS.Close()
                        tempRS.AddNew()
                        tempRS.Fields("fullname").Value = fullname
                        If network = True Then
                            tempRS.Fields("network").Value = "Y"
                        Else
                            tempRS.Fields("network").Value = "N"
                        End If
                        If overlap = True Then
                            tempRS.Fields("overlap").Value = "Y"
                        Else
                            tempRS.Fields("overlap").Value = "N"
                        End If
                        If gap = True Then
                            tempRS.Fields("gap").Value = "Y"
                        Else
                            tempRS.Fields("gap").Value = "N"
                        End If
                        If commvar = True Then
                            tempRS.Fields("commvar").Value = "Y"
                        Else
                            tempRS.Fields("commvar").Value = "N"
                        End If

                        If zipvar = True Then
                            tempRS.Fields("zipvar").Value = "Y"
                        Else
                            tempRS.Fields("zipvar").Value = "N"
                        End If

                        If reversed = True Then
                            tempRS.Fields("reversed").Value = "Y"
                        Else
                            tempRS.Fields("reversed").Value = "N"
                        End If

                        If esnvar = True Then
                            tempRS.Fields("esnvar").Value = "Y"
                        Else
                            tempRS.Fields("esnvar").Value = "N"
                        End If
                        ' Low comes from the first segment and high from the last. A road with no
                        ' segment rows is still written with 0 segments, low and high of 0,
                        ' network Y and every other flag N.
                        tempRS.Fields("low").Value = currlow
                        tempRS.Fields("high").Value = currhigh
                        tempRS.Fields("segments").Value = counter
                        tempRS.Fields("created").Value = Date.Now
                        tempRS.Update()
                        roadsRS.MoveNext()
                    End While


                End If
                myConn.CloseConnection()
                connOpen = False
            Else
                MsgBox("Could not connect")

            End If
            ' The connection and recordsets are released whether or not the connection opened,
            ' before the cursor is restored.
            myConn = Nothing
            roadsRS = Nothing
            newRS = Nothing
            tempRS = Nothing


            Me.Cursor = Cursors.Default
        Catch ex As Exception
            If connOpen Then myConn.CloseConnection()
            MsgBox("Error: " & ex.Message)
            Me.Cursor = Cursors.Default
        End Try

    End Sub



    ''' <summary>
    ''' Saves the contents of TextBox1 as the database description.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        SetDescription(TextBox1.Text)
    End Sub

    ''' <summary>
    ''' Saves argText as the DESCRIPTION entry in settings, creating the entry if it is missing. If
    ''' the connection fails, nothing is written and no message appears.
    ''' </summary>
    Private Sub SetDescription(ByVal argText As String)
        Dim overwrite As String = ""
        Dim myConn As New dotNetDataConnection5.clsGsConn5
        Dim myrs As ADODB.Recordset
        myConn.Password = "YOUR_DB_PASSWORD"
        If myConn.ConnectADO_Access(txtDB.Text) = True Then
            'check to see if there's an existing description record
            'if so, update
            myrs = myConn.GetRecordset("select * from settings")
            While Not myrs.EOF
                ' The key in the first column is matched in any case, and every matching row is
                ' updated, so duplicate DESCRIPTION rows all receive the same text.
                If myrs.Fields(0).Value.ToString.ToUpper = "DESCRIPTION" Then
                    myrs.Fields(1).Value = argText
                    myrs.Update()
                    overwrite = "yes"
                End If
                myrs.MoveNext()
            End While
            'if no record exists, create one
            If overwrite = "" Then
                ' A fresh recordset is opened because the scan above has left the previous one at
                ' EOF. The new row stores the key in upper case.
                myrs = myConn.GetRecordset("select * from settings")
                myrs.AddNew()
                myrs.Fields(0).Value = "DESCRIPTION"
                myrs.Fields(1).Value = argText
                myrs.Update()
            End If
            myConn.CloseConnection()
        End If
        myrs = Nothing

        myConn = Nothing


    End Sub

End Class
