Namespace Shared5
''' <summary>
''' Holds the licence state for one product row in a password-protected Access database. It loads or
''' creates that row, checks a customer number against an install code, and decodes the install code
''' into fifteen feature slots. It also reads and writes name/value rows in the same file's settings
''' table. Throughout the class, a slot value of 0 means the feature is active and any other digit
''' means it is not.
''' </summary>
Public Class clsRegister10
    ''' <summary>
    ''' Empty means no customer number is known yet. ProductExists copies the stored value in only
    ''' while this is empty, and CheckCode opens its entry dialog only while this is empty, so a
    ''' value set through the property beforehand takes priority over the database.
    ''' </summary>
    Private m_CustNumber As String = ""
    Private m_ComputerName As String = ""
    ''' <summary>
    ''' Expected as six hyphen-separated parts: the GenerateCode prefix, checksum plus user letter,
    ''' three five-digit slot groups, and an application or date code.
    ''' </summary>
    Private m_InstallCode As String = ""
    ''' <summary>
    ''' Set to True at the very start of CheckforRegistration, so it reports that a check ran, not
    ''' that it passed.
    ''' </summary>
    Private m_HasBeenChecked As Boolean = False
    ''' <summary>
    ''' Loaded only by ProductExists from the trialversion column of the existing row.
    ''' </summary>
    Private m_Trial As Boolean = False
    ''' <summary>
    ''' Changed only by CheckforRegistration, after the install code has been both matched and
    ''' decoded.
    ''' </summary>
    Private m_Registered As Boolean = False
    ''' <summary>
    ''' Gates both entry dialogs; while False, CheckCode and CheckCode2 validate silently against
    ''' the values already held.
    ''' </summary>
    Private m_ShowDialog As Boolean = False

    ''' <summary>
    ''' Both tblLicense2 and the settings table live in this one file; CheckforRegistration returns
    ''' False at once if it does not exist.
    ''' </summary>
    Private Const LicenseFile As String = "c:\_XGPersonalLayers\Common\Ixtavik\XGLicense10.xgd"
    ''' <summary>
    ''' Written to the mainversion column only when ProductExists inserts a new row.
    ''' </summary>
    Private Const MainVersion As Integer = 5
    Private Const ProductName As String = "DalneRexXGTools"

    ''' <summary>
    ''' Elements 1 to 15 are used as feature slots by every method here; element 0 is never read or
    ''' written.
    ''' </summary>
    Private m_PActiveList(15) As Integer
    Private m_PActiveNames(15) As String
    Private m_PactiveAliases(15) As String
    ''' <summary>
    ''' Indexed by display position, not by slot: the value at position i is the slot shown i-th,
    ''' and -1 means nothing is shown there.
    ''' </summary>
    Private m_PActiveOrder(15) As Integer
    ''' <summary>
    ''' Replaced by the sixth part of the install code in BuildActiveListfromString, or by a date
    ''' code in ShowSettings.
    ''' </summary>
    Private m_ApplicationCode As String = ""
    Private Const DefApplicationCode As String = "23785"

    ''' <summary>
    ''' Each tblLicense2 query filters on this value, so all licence reads and writes act on the row
    ''' or rows carrying it.
    ''' </summary>
    Private Const ProductGUID As String = "{F90593B3-49B4-4403-B289-CBE7CFDEB912}"

    ''' <summary>
    ''' Fills every slot with its nonzero default, so a new instance starts with no feature active
    ''' and a slot sum of 75.
    ''' </summary>
    Public Sub New()
        ResetActiveList()
    End Sub

    ''' <summary>
    ''' Returns the live array, so changes a caller makes to its elements change this object's
    ''' state.
    ''' </summary>
    Public ReadOnly Property ActiveNames() As String()
        Get
            Return m_PActiveNames
        End Get
    End Property
    Public Property CustNumber() As String
        Get
            Return m_CustNumber
        End Get
        Set(ByVal Value As String)
            m_CustNumber = Value
        End Set
    End Property
    Public Property InstallCode() As String
        Get
            Return m_InstallCode
        End Get
        Set(ByVal Value As String)
            m_InstallCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the same field as CustNumber.
    ''' </summary>
    Public ReadOnly Property WebID() As String
        Get
            Return m_CustNumber

        End Get
    End Property
    Public ReadOnly Property ActiveAliases() As String()
        Get
            Return m_PactiveAliases
        End Get
    End Property
    Public ReadOnly Property ActiveOrder() As Integer()
        Get
            Return m_PActiveOrder
        End Get
    End Property
    Public ReadOnly Property ActiveList() As Integer()
        Get
            Return m_PActiveList
        End Get
    End Property
    Public ReadOnly Property Registered() As Boolean
        Get
            Return m_Registered
        End Get
    End Property
    ''' <summary>
    ''' Set before calling CheckforRegistration to decide whether the registration dialog may
    ''' appear.
    ''' </summary>
    Public WriteOnly Property ShowDialog() As Boolean
        Set(ByVal Value As Boolean)
            m_ShowDialog = Value
        End Set
    End Property
    Public ReadOnly Property HasBeenChecked() As Boolean
        Get
            Return m_HasBeenChecked
        End Get
    End Property
    Public ReadOnly Property Trial() As Boolean
        Get
            Return m_Trial
        End Get
    End Property
    Public Property ApplicationCode() As String
        Get
            Return m_ApplicationCode
        End Get
        Set(ByVal Value As String)
            m_ApplicationCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Puts back the fixed default code; ShowSettings calls this before showing its form.
    ''' </summary>
    Public Sub ResetAppCode()
        m_ApplicationCode = DefApplicationCode
    End Sub

    ''' <summary>
    ''' Lists every row of the settings table as a checkbox, ticked when the stored value reads
    ''' "TRUE" in any letter case. Any error is swallowed, so a missing or unreadable file just
    ''' leaves the list empty.
    ''' </summary>
    Public Sub FillListwithSettings(ByVal argLST As System.Windows.Forms.CheckedListBox)
        Try
            Dim objConn As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            Dim flgError As Boolean = False
            Dim strError As String = ""
            Dim index As Integer
            Dim tempstr As String

            ' Cleared before connecting, so a failed connection leaves an empty list rather than
            ' stale entries.
            argLST.Items.Clear()

            objConn.Password = "<license-db-password>"
            If objConn.ConnectADO_Access(LicenseFile) Then
                rs = objConn.GetRecordset("select * from settings")
                Do While Not (rs.EOF)
                    tempstr = rs.Fields("settingname").Value.ToString.ToUpper()
                    ' The ApplicationUI row is listed only while the "application" slot is active
                    ' (0); every other row is listed unconditionally.
                    If tempstr = "APPLICATIONUI" Then
                        If CheckActivebyName("application") = 0 Then
                            index = argLST.Items.Add(rs.Fields("settingname").Value)
                            If rs.Fields("settingvalue").Value.ToString.ToUpper() = "TRUE" Then
                                argLST.SetItemChecked(index, True)
                            End If
                        End If
                    Else
                        index = argLST.Items.Add(rs.Fields("settingname").Value)
                        If rs.Fields("settingvalue").Value.ToString.ToUpper() = "TRUE" Then
                            argLST.SetItemChecked(index, True)
                        End If
                    End If
                    rs.MoveNext()
                Loop
                objConn.CloseConnection()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Inserts the named row with the given value if it is absent, otherwise overwrites its value;
    ''' failures are swallowed and nothing is returned.
    ''' </summary>
    Public Sub UpdateSetting(ByVal argName As String, ByVal argValue As String)
        '***Set or Update value in register database***
        Try
            Dim objConn As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            Dim flgError As Boolean = False
            Dim strError As String = ""

            objConn.Password = "<license-db-password>"
            If objConn.ConnectADO_Access(LicenseFile) Then
                ' Single quotes in the name are doubled so that a name such as O'Neil still forms
                ' a valid literal in the query.
                rs = objConn.GetRecordset("select * from settings where settingname = '" & Replace(argName, "'", "''") & "'")
                If Not rs Is Nothing Then
                    If rs.EOF Then
                        '***name not there create***
                        rs.AddNew()
                        rs.Fields("settingname").Value = argName
                        rs.Fields("settingvalue").Value = argValue
                        rs.Update()
                    Else
                        rs.Fields("settingvalue").Value = argValue
                        rs.Update()
                    End If
                End If
                objConn.CloseConnection()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored value for the name, creating the row with argDefault the first time the
    ''' name is asked for. If the connection fails, the result is "" rather than argDefault.
    ''' </summary>
    Public Function GetSetting(ByVal argName As String, ByVal argDefault As String) As String
        Try
            Dim objConn As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            Dim flgError As Boolean = False
            Dim strValue As String = ""

            objConn.Password = "<license-db-password>"
            If objConn.ConnectADO_Access(LicenseFile) Then
                rs = objConn.GetRecordset("select * from settings where settingname = '" & Replace(argName, "'", "''") & "'")

                If Not rs Is Nothing Then
                    ' No row yet, so the default is saved and returned, which makes the next call
                    ' read it back from the file.
                    If rs.EOF() Then
                        '***Create entry with default value***
                        rs.AddNew()
                        rs.Fields("settingname").Value = argName
                        rs.Fields("settingvalue").Value = argDefault
                        rs.Update()
                        strValue = argDefault
                    Else
                        ' A NULL stored value leaves the result as "".
                        If Not IsDBNull(rs.Fields("settingvalue").Value) Then
                            strValue = rs.Fields("settingvalue").Value
                        End If
                    End If
                End If
                objConn.CloseConnection()
            End If
            Return strValue
        Catch ex As Exception
            ' Any exception returns "", not the supplied default.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Decodes an install code into the slots and returns True only when the slot digits add up to
    ''' the checksum in part 1. For "APXCN-75A-62856-31279-46277-71916" the groups sum to 27+22+26 =
    ''' 75, and Val("75A") is 75, so the result is True. Part 0 is not looked at here; CheckCode
    ''' compares it.
    ''' </summary>
    Public Function BuildActiveListfromString(ByVal argString As String) As Boolean
        Dim i As Integer = 0
        Dim iFirstLetter As Integer = 0
        Dim y() As String = argString.Split("-")
        Dim cntChar As Integer

        If y.Length <> 6 Then
            Return False
        End If
        ' Stored before any validation, so even a string rejected below replaces the application
        ' code.
        m_ApplicationCode = y(5)

        ' Val reads only the leading digits, so the user-count letter that GetActiveListString
        ' appends (for example "75A") does not disturb the checksum.
        i = Val(y(1))
        If y(2).Length <> 5 Then
            Return False
        End If
        If y(3).Length <> 5 Then
            Return False
        End If
        If y(4).Length <> 5 Then
            Return False
        End If

        ' Fills slots 1 to 5, 6 to 10 and 11 to 15 from the three groups in order, one character
        ' each. Val of a non-digit character yields 0, which marks that slot active.
        iFirstLetter = 0
        For cntChar = 0 To 4
            iFirstLetter = iFirstLetter + 1
            m_PActiveList(iFirstLetter) = Val(y(2).Substring(cntChar, 1))
        Next
        For cntChar = 0 To 4
            iFirstLetter = iFirstLetter + 1
            m_PActiveList(iFirstLetter) = Val(y(3).Substring(cntChar, 1))
        Next
        For cntChar = 0 To 4
            iFirstLetter = iFirstLetter + 1
            m_PActiveList(iFirstLetter) = Val(y(4).Substring(cntChar, 1))
        Next

        '********************************************************************
        '*** Cause the function returns a Boolean it is possible to test  ***
        '*** against a previously saved sum to check the validity of the  ***
        '*** data.                                                        ***
        '********************************************************************

        If i <> SumActiveList() Then
            ' By this point the slots have already been overwritten, so a failed checksum still
            ' leaves the decoded digits in place.
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Shows each displayed feature with a Yes/No column, walking positions 1 to 15 through
    ''' m_PActiveOrder. With the default order the first row is slot 2 and the second is slot 1,
    ''' while slots 8, 14 and 15 are never shown. When argAll is False, inactive rows are added and
    ''' then removed, so only active features remain. Exceptions end the fill silently, leaving
    ''' whatever rows were already added.
    ''' </summary>
    Public Sub FilllistViewRegistration(ByVal argLsV As System.Windows.Forms.ListView, ByVal argAll As Boolean)
        Try

            Dim i As Integer = 0
            Dim strTemp As String = ""
            Dim itmLV As ListViewItem = Nothing
            Dim strApplicationList As String
            Dim ary() As String
            Dim index As Integer

            argLsV.Items.Clear()

            For i = 1 To 15
                System.Diagnostics.Debug.WriteLine(CStr(i) & "," & CStr(m_PActiveOrder(i)))
                ' Positions holding -1 are skipped; the defaults set this for positions 13 to 15.
                If m_PActiveOrder(i) <> -1 Then
                    itmLV = argLsV.Items.Add(m_PactiveAliases(m_PActiveOrder(i)))
                    If m_PActiveNames(m_PActiveOrder(i)) = "ms4gis" Then
                        itmLV.ForeColor = Color.Red
                    End If
                    ' 0 means active, matching CheckActivebyName and SetActivebyName.
                    If m_PActiveList(m_PActiveOrder(i)) = 0 Then
                        itmLV.SubItems.Add("Yes")
                        itmLV.BackColor = Color.LightBlue
                        ' An active application slot adds a black header row, one indented row per
                        ' licensed application, and a closing black row.
                        If m_PActiveNames(m_PActiveOrder(i)) = "application" Then
                            itmLV = argLsV.Items.Add("XG Applications...")
                            itmLV.BackColor = Color.Black
                            itmLV.ForeColor = Color.White

                            strApplicationList = GetApplicationList()
                            ary = strApplicationList.Split("|")
                            ' A five-character code yields five names plus a trailing empty entry
                            ' from the final "|", so the split gives six entries for indices 0 to
                            ' 5. Empty entries are skipped.
                            If ary.Length >= 5 Then
                                For index = 0 To 5
                                    If ary(index) <> "" Then
                                        itmLV = argLsV.Items.Add("     " & ary(index))
                                        itmLV.SubItems.Add("Yes")
                                        itmLV.BackColor = Color.LightGoldenrodYellow
                                    End If
                                Next
                            End If

                            itmLV = argLsV.Items.Add(".......")
                            itmLV.BackColor = Color.Black
                            itmLV.ForeColor = Color.White

                        End If
                    Else
                        itmLV.SubItems.Add("No")
                        If argAll = False Then
                            ' The row was already added above, so it is removed here to show
                            ' active features only.
                            argLsV.Items.Remove(itmLV)
                        End If

                    End If
                End If

            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the sixth part of the current install code and maps each "0" character at positions 0
    ''' to 4 to an application name. Every position contributes a name or an empty string followed
    ''' by "|". For "00110" the result is "AddressMapping|Fire|||Custom|". Any code not split into
    ''' exactly six parts gives "".
    ''' </summary>
    Public Function GetApplicationList() As String
        Try
            Dim ary() As String
            Dim strResult As String = ""
            Dim aryApps() As Char
            Dim strApp As String
            Dim index As Integer

            ary = m_InstallCode.Split("-")
            If ary.Length <> 6 Then
                Return ("")
            End If

            aryApps = ary(5).ToCharArray
            strResult = ""
            For index = 0 To aryApps.Length - 1
                strApp = ""
                If aryApps(index) = "0" Then
                    Select Case index
                        Case 0 : strApp = "AddressMapping"
                        Case 1 : strApp = "Fire"
                        Case 2 : strApp = "Emergency Management"
                        Case 3 : strApp = "KYPVA Pro"
                        Case 4 : strApp = "Custom"
                    End Select
                End If
                strResult = strResult & strApp & "|"
            Next
            Return (strResult)

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw slot value for a feature name, in any letter case: 0 means active, another
    ''' digit inactive, and -1 an unknown name. Slots 8, 14 and 15 have no name and cannot be
    ''' queried here.
    ''' </summary>
    Public Function CheckActivebyName(ByVal argName As String) As Integer
        Select Case argName.ToLower
            Case "xgtools"
                Return m_PActiveList(1)
            Case "gps2gis"
                Return m_PActiveList(2)
            Case "ms4gis"
                Return m_PActiveList(3)
            Case "publisher"
                Return m_PActiveList(4)
            Case "application"
                Return m_PActiveList(5)
            Case "gold"
                Return m_PActiveList(11)
            Case "mediamanager"
                Return m_PActiveList(6)
            Case "editing"
                Return m_PActiveList(12)
            Case "pictometry"
                Return m_PActiveList(7)
            Case "geosearchbuilder"
                Return m_PActiveList(13)
            Case "deedrunner"
                Return m_PActiveList(10)
            Case "mobile"
                Return m_PActiveList(9)
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Marks the named feature active by writing 0, which lowers SumActiveList. Returns False for
    ''' an unknown name without changing anything.
    ''' </summary>
    Public Function SetActivebyName(ByVal argName As String) As Boolean
        Select Case argName.ToLower
            Case "xgtools"
                m_PActiveList(1) = 0
            Case "gps2gis"
                m_PActiveList(2) = 0
            Case "ms4gis"
                m_PActiveList(3) = 0
            Case "publisher"
                m_PActiveList(4) = 0
            Case "application"
                m_PActiveList(5) = 0
            Case "gold"
                m_PActiveList(11) = 0
            Case "mediamanager"
                m_PActiveList(6) = 0
            Case "editing"
                m_PActiveList(12) = 0
            Case "pictometry"
                m_PActiveList(7) = 0
            Case "geosearchbuilder"
                m_PActiveList(13) = 0
            Case "deedrunner"
                m_PActiveList(10) = 0
            Case "mobile"
                m_PActiveList(9) = 0
            Case Else
                Return False
        End Select
        Return True

    End Function

    ''' <summary>
    ''' Opens the settings form preloaded from the current slots and application code. It rebuilds
    ''' the slots from whatever boxes are ticked when the form closes. The application code is
    ''' replaced by a date code built from the form's year and month fields. The return value is the
    ''' user-count letter for the form's numeric field.
    ''' </summary>
    Public Function ShowSettings() As String
        Dim i As Integer = 1
        Dim strInstallCode As String = "a"
        Dim frm As New frmRegisterSettings10
        Dim ans As String = ""

        With frm
            If m_PActiveList(1) = 0 Then .chkXGTools.Checked = True
            If m_PActiveList(2) = 0 Then .chkGPS2GIS.Checked = True
            If m_PActiveList(3) = 0 Then .chkIrmaTools.Checked = True
            If m_PActiveList(4) = 0 Then .chkPublisher.Checked = True
            If m_PActiveList(5) = 0 Then .chkApplication.Checked = False
            If m_PActiveList(11) = 0 Then .chkGold.Checked = True
            If m_PActiveList(6) = 0 Then .chkMediaManager.Checked = True
            If m_PActiveList(12) = 0 Then .chkEditing.Checked = True
            If m_PActiveList(7) = 0 Then .chkPictometry.Checked = True
            If m_PActiveList(13) = 0 Then .chkGeoSearchBuilder.Checked = True
            If m_PActiveList(10) = 0 Then .chkDeedRunner.Checked = True
            If m_PActiveList(9) = 0 Then .chkMobile.Checked = True
            ' Positions 0 to 4 of the current application code correspond to the five application
            ' checkboxes, in the same order that GetApplicationList uses.
            Dim aryapps() As Char = m_ApplicationCode.ToCharArray
            Dim index As Integer
            For index = 0 To aryapps.Length - 1
                Select Case index
                    Case 0 '***Address Mapping***
                        If aryapps(index) = "0" Then
                            .chkAppAddress.Checked = False
                        End If
                    Case 1 '***Fire***
                        If aryapps(index) = "0" Then
                            .chkAppFire.Checked = False
                        End If
                    Case 2 '***Emergency Mgt***
                        If aryapps(index) = "0" Then
                            .chkAppEmergency.Checked = False
                        End If
                    Case 3 '***KYPVA***
                        If aryapps(index) = "0" Then
                            .chkAppKYPVA.Checked = False
                        End If
                    Case 4 '***Custom
                        If aryapps(index) = "0" Then
                            .chkAppCustom.Checked = False
                        End If
                End Select

            Next
            ' Both resets happen before the form is shown, so after it closes only ticked boxes
            ' turn slots back to 0. Every unticked feature returns to its nonzero default.
            ResetAppCode()

            ResetActiveList()

            frm.ShowDialog()

            ' The slot each box writes matches the index used by CheckActivebyName for the same
            ' feature.
            If .chkApplication.Checked = True Then
                m_PActiveList(5) = 0
            End If
            If .chkEditing.Checked = True Then
                m_PActiveList(12) = 0
            End If
            If .chkPictometry.Checked = True Then
                m_PActiveList(7) = 0
            End If
            If .chkGeoSearchBuilder.Checked = True Then
                m_PActiveList(13) = 0
            End If
            If .chkMediaManager.Checked = True Then
                m_PActiveList(6) = 0
            End If
            If .chkGold.Checked = True Then
                m_PActiveList(11) = 0
            End If
            If .chkPublisher.Checked = True Then
                m_PActiveList(4) = 0
            End If
            If .chkIrmaTools.Checked = True Then
                m_PActiveList(3) = 0
            End If
            If .chkGPS2GIS.Checked = True Then
                m_PActiveList(2) = 0
            End If
            If .chkXGTools.Checked = True Then
                m_PActiveList(1) = 0
            End If
            If .chkDeedRunner.Checked = True Then
                m_PActiveList(10) = 0
            End If
            If .chkMobile.Checked = True Then
                m_PActiveList(9) = 0
            End If

            '***Keep track of Users***
            i = CInt(.NumericUpDown1.Value)
            .Close()
            .Dispose()

            '***fill out HR***
            ans = TranslateCnt(i)
            '***Build new Application Code***
            Dim strApp As String = m_ApplicationCode

            If .chkAppAddress.Checked = True Then
                strApp = strApp.Replace("2", "0")
            End If
            If .chkAppFire.Checked = True Then
                strApp = strApp.Replace("3", "0")
            End If
            If .chkAppEmergency.Checked = True Then
                strApp = strApp.Replace("7", "0")
            End If
            If .chkAppKYPVA.Checked = True Then
                strApp = strApp.Replace("8", "0")
            End If
            If .chkAppCustom.Checked = True Then
                strApp = strApp.Replace("5", "0")
            End If

            ' Year and month are each offset by 7 before encoding; ValidDateCode subtracts the
            ' same 7.
            Dim iY As Integer = Val(.txtYear.Text) + 7
            Dim iM As Integer = Val(.txtMonth.Text) + 7

            ' Year text "12" and month "9" give 19 and 16, so the code becomes "71916". PadLeft
            ' pads with spaces, so single-digit results such as 8 become " 8".
            strApp = "7" & iY.ToString.PadLeft(2) & iM.ToString.PadLeft(2)

            m_ApplicationCode = strApp

        End With
        frm = Nothing
        ' A count of 3 on the form returns "C", which TranslateLettertoUsers turns into 15 users.
        Return ans


    End Function

    ''' <summary>
    ''' Takes the last character of the second hyphen part as the user-count letter. For a five-part
    ''' string whose second part is "75C" it returns "C". A digit there, or any exception, gives
    ''' "A".
    ''' </summary>
    Public Function GetCntLetterfromCode(ByVal argString As String) As String
        Try

            Dim i As Integer = 0
            Dim iFirstLetter As Integer = 0
            Dim y() As String = argString.Split("-")
            Dim cntChar As Integer
            Dim strLetter As String = "A"

            If y.Length <> 5 Then
                Return (False)
            End If

            strLetter = Right(y(1), 1)

            If IsNumeric(strLetter) = True Then
                strLetter = "A"

            End If
            Return strLetter

        Catch ex As Exception
            Return "A"
        End Try

    End Function
    ''' <summary>
    ''' Letters A to J map to 5 to 50 users in steps of 5; anything else, including lowercase, gives
    ''' 5.
    ''' </summary>
    Public Function TranslateLettertoUsers(ByVal argLetter As String) As Integer
        Try
            Select Case argLetter
                Case "A" : Return 5
                Case "B" : Return 10
                Case "C" : Return 15
                Case "D" : Return 20
                Case "E" : Return 25
                Case "F" : Return 30
                Case "G" : Return 35
                Case "H" : Return 40
                Case "I" : Return 45
                Case "J" : Return 50
                Case Else : Return 5
            End Select

        Catch ex As Exception
            Return 5
        End Try
    End Function

    ''' <summary>
    ''' Maps a count of 1 to 10 onto letters A to J; any other count gives "A".
    ''' </summary>
    Private Function TranslateCnt(ByVal argCnt As Integer) As String
        Try
            Select Case argCnt
                Case 1 : Return "A"
                Case 2 : Return "B"
                Case 3 : Return "C"
                Case 4 : Return "D"
                Case 5 : Return "E"
                Case 6 : Return "F"
                Case 7 : Return "G"
                Case 8 : Return "H"
                Case 9 : Return "I"
                Case 10 : Return "J"
                Case Else : Return "A"
            End Select

        Catch ex As Exception
            Return "A"
        End Try
    End Function
    ''' <summary>
    ''' Runs the whole registration check: the file must exist, and the licence row must already
    ''' exist. The customer number must then match the install code, and the install code must
    ''' decode with a valid checksum. With flgUpdate False, the dialog appears only when no customer
    ''' number is known. With flgUpdate True, CheckCode2 always offers the prefilled dialog and
    ''' saves the result. Every exception is logged and returns False.
    ''' </summary>
    Public Function CheckforRegistration(Optional ByVal flgUpdate As Boolean = False) As Boolean
        Try
            Dim flgTrial As Boolean = False

            m_HasBeenChecked = True

            If System.IO.File.Exists(LicenseFile) = False Then
                gvarErr.LogErr(0, "CheckforRegistration - File not found", 0)
                Return False
            End If

            ' On the call that creates the licence row, ProductExists returns False, so
            ' registration fails once and succeeds only from the next call onward.
            If ProductExists() = True Then
                gvarErr.LogErr(0, "CheckforRegistration - ProductExists True", 0)

                If flgUpdate = False Then
                    ' An empty customer number here means nothing was stored or preset. Any number
                    ' that passes CheckCode must therefore have come from the dialog, and is
                    ' written back below.
                    If m_CustNumber = "" Then
                        flgTrial = True
                    End If

                    If CheckCode() = True Then
                        If flgTrial = True Then
                            UpdateLicense()
                        End If
                        If BuildActiveListfromString(m_InstallCode) = True Then
                            m_Registered = True
                            gvarErr.LogErr(0, "CheckforRegistration - CheckCode True", 0)
                            Return True
                        Else
                            m_Registered = False
                            gvarErr.LogErr(0, "CheckforRegistration - CheckCode False", 0)
                            Return False
                        End If
                    Else
                        gvarErr.LogErr(0, "CheckforRegistration - CheckCode False", 0)
                        Return False
                    End If
                Else
                    ' CheckCode2 does not depend on the customer number being empty, so this path
                    ' lets an existing registration be re-entered and saved.
                    If CheckCode2() = True Then
                        UpdateLicense()
                        If BuildActiveListfromString(m_InstallCode) = True Then
                            m_Registered = True
                            gvarErr.LogErr(0, "CheckforRegistration - CheckCode True", 0)
                            Return True
                        Else
                            m_Registered = False
                            gvarErr.LogErr(0, "CheckforRegistration - CheckCode False", 0)
                            Return False
                        End If
                    Else
                        gvarErr.LogErr(0, "CheckforRegistration - CheckCode False", 0)
                        Return False

                    End If
                End If
            Else
                gvarErr.LogErr(0, "CheckforRegistration - ProductExists False", 0)
                Return False
            End If

        Catch ex As Exception
            gvarErr.LogErr(0, "CheckforRegistration - Error " & ex.Message, 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decodes the last hyphen part when it has the form "7" plus two year digits and two month
    ''' digits, each stored with 7 added. For "71916" it returns year "12" and month " 9", padded to
    ''' two characters. Any other shape leaves the ByRef outputs untouched and returns False;
    ''' non-numeric digits raise an exception, which also gives False.
    ''' </summary>
    Public Function ValidDateCode(ByVal argInstallCode As String, ByRef retMonth As String, ByRef retYear As String) As Boolean
        Try
            Dim strDateCode As String
            Dim ary() As String
            Dim flg As Boolean
            Dim yr As String
            Dim m As String

            ary = argInstallCode.Split("-")
            ' Uses the last part whatever the part count, so a string without hyphens is examined
            ' as a whole.
            strDateCode = ary(ary.Length - 1)

            flg = False
            If strDateCode.StartsWith("7") Then
                If strDateCode.Length = 5 Then
                    yr = Mid(strDateCode, 2, 2)
                    m = Mid(strDateCode, 4, 2)
                    yr = (CInt(yr) - 7).ToString.PadLeft(2)
                    m = (CInt(m) - 7).ToString.PadLeft(2)

                    retYear = yr
                    retMonth = m

                    flg = True
                End If
            End If


            ValidDateCode = flg

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Blanks the customer number and install code and clears the trial flag in the stored row,
    ''' leaving the in-memory fields unchanged. Returns True only when a row was found and updated.
    ''' </summary>
    Public Function ClearInstallCode() As Boolean
        Try
            Dim objConn As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            Dim flgResult As Boolean = False

            objConn.Password = "<license-db-password>"
            If objConn.ConnectADO_Access(LicenseFile) Then
                rs = objConn.GetRecordset("select * from tblLicense2 where productguid = '" & ProductGUID & "'")

                If Not rs Is Nothing Then
                    If Not rs.EOF() Then
                        rs.Fields("custnumber").Value = ""
                        rs.Fields("installcode").Value = ""
                        rs.Fields("trialversion").Value = False
                        rs.Update()

                        flgResult = True
                    End If
                End If
                objConn.CloseConnection()
            End If
            Return flgResult
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the given customer number and code, the computer name and trialversion False into the
    ''' existing row; it never inserts one. Returns False when no row exists or on any error.
    ''' </summary>
    Public Function UpdateLicense2(ByVal argWebID As String, ByVal argCode As String) As Boolean
        Try
            Dim objConn As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            Dim flgResult As Boolean = False

            objConn.Password = "<license-db-password>"
            If objConn.ConnectADO_Access(LicenseFile) Then
                rs = objConn.GetRecordset("select * from tblLicense2 where productguid = '" & ProductGUID & "'")

                If Not rs Is Nothing Then
                    If rs.EOF = False Then
                        rs.Fields("computername").Value = My.Computer.Name
                        rs.Fields("custnumber").Value = argWebID
                        rs.Fields("installcode").Value = argCode
                        rs.Fields("trialversion").Value = False
                        rs.Update()

                        flgResult = True
                    End If
                End If
                objConn.CloseConnection()
            End If
            Return flgResult
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same write as UpdateLicense2 but using the values currently held in this object, so it must
    ''' follow a successful CheckCode or CheckCode2.
    ''' </summary>
    Private Function UpdateLicense() As Boolean
        Try
            Dim objConn As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            Dim flgResult As Boolean = False

            objConn.Password = "<license-db-password>"
            If objConn.ConnectADO_Access(LicenseFile) Then
                rs = objConn.GetRecordset("select * from tblLicense2 where productguid = '" & ProductGUID & "'")

                If Not rs Is Nothing Then
                    If rs.EOF = False Then
                        rs.Fields("computername").Value = My.Computer.Name
                        rs.Fields("custnumber").Value = m_CustNumber
                        rs.Fields("installcode").Value = m_InstallCode
                        rs.Fields("trialversion").Value = False
                        rs.Update()

                        flgResult = True
                    End If
                End If
                objConn.CloseConnection()
            End If
            Return flgResult
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Ensures a licence row exists for this product and, when one already exists, loads its
    ''' fields. Returns True only in that second case.
    ''' </summary>
    Private Function ProductExists() As Boolean
        Try
            Dim objConn As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            Dim flgResult As Boolean = False

            objConn.Password = "<license-db-password>"
            If objConn.ConnectADO_Access(LicenseFile) Then
                rs = objConn.GetRecordset("select * from tblLicense2 where productguid = '" & ProductGUID & "'")

                If Not rs Is Nothing Then
                    ' No row yet, so a trial row is inserted with an empty customer number and
                    ' install code.
                    If rs.EOF() Then
                        rs.AddNew()
                        rs.Fields("product").Value = ProductName
                        rs.Fields("productguid").Value = ProductGUID
                        rs.Fields("mainversion").Value = MainVersion
                        rs.Fields("datestart").Value = Date.Now
                        rs.Fields("trialversion").Value = True
                        rs.Fields("custnumber").Value = ""
                        rs.Fields("installcode").Value = ""
                        rs.Fields("computername").Value = My.Computer.Name
                        rs.Update()

                        '***Resests rs to pick up new record***
                        rs = objConn.GetRecordset("select * from tblLicense2 where productguid = '" & ProductGUID & "'")
                        ' The requery finds the row just inserted, so EOF is False and the method
                        ' reports False for this first call.
                        flgResult = rs.EOF '****This should return false since this is the second try***
                    Else

                        m_ComputerName = rs.Fields("computername").Value

                        ' Stored values fill only fields that are still empty, so values set
                        ' through the properties beforehand are kept.
                        If m_CustNumber = "" Then
                            m_CustNumber = rs.Fields("custnumber").Value
                        End If
                        If m_InstallCode = "" Then
                            m_InstallCode = rs.Fields("installcode").Value
                        End If
                        ' CBool turns the stored trialversion column into the Boolean behind the
                        ' Trial property.
                        m_Trial = CBool(rs.Fields("trialversion").Value)
                        flgResult = True
                    End If
                End If
                objConn.CloseConnection()
            End If
            Return flgResult
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Accepts the pair when the install code starts with GenerateCode of the customer number,
    ''' ignoring case. The entry dialog is shown only when no customer number is known and
    ''' m_ShowDialog is True. An empty customer number after that returns False.
    ''' </summary>
    Private Function CheckCode() As Boolean
        Try
            Dim frmInput As IxtaVik.Shared5.DialogInstallCode
            Dim result As System.Windows.Forms.DialogResult
            Dim strWebCode As String = ""

            '*** Before checking code perform some validation tasks.  Make ***
            '*** sure the customer number hasnt been set anywhere and the ***
            '*** msut be checked flag is set before it opens a dialog.. ***

            If m_CustNumber = "" Then
                If m_ShowDialog = True Then
                    frmInput = New IxtaVik.Shared5.DialogInstallCode
                    frmInput.Text = "DalneRexXGTools Registration"
                    frmInput.Button2.Visible = False
                    frmInput.Button1.Visible = True
                    result = frmInput.ShowDialog()
                    ' Cancel keeps the previous empty values, so the check below returns False.
                    If result <> System.Windows.Forms.DialogResult.Cancel Then
                        m_CustNumber = frmInput.TextBox1.Text
                        m_InstallCode = frmInput.TextBox2.Text
                    End If
                    frmInput.Dispose()

                End If
            End If
            If m_CustNumber <> "" Then
                strWebCode = GenerateCode(m_CustNumber)
                ' Only the prefix is compared here; the remaining parts are checked by
                ' BuildActiveListfromString.
                If m_InstallCode.ToUpper.StartsWith(strWebCode.ToUpper) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Like CheckCode, but the dialog is shown whenever m_ShowDialog is True. It is prefilled with
    ''' the current customer number and install code and shows the decoded expiry.
    ''' </summary>
    Private Function CheckCode2() As Boolean
        Try
            Dim frmInput As DialogInstallCode
            Dim result As System.Windows.Forms.DialogResult
            Dim strWebCode As String = ""
            Dim yr As String = ""
            Dim m As String = ""


            '*** Dialog for this exclusively

            If m_ShowDialog = True Then

                frmInput = New DialogInstallCode
                frmInput.Text = "DalneRexXGTools Registration"
                frmInput.TextBox1.Text = m_CustNumber
                frmInput.TextBox2.Text = m_InstallCode
                '*** Show Expire date***
                Me.ValidDateCode(m_InstallCode, m, yr)
                ' If ValidDateCode rejects the code, m and yr keep their empty starting values and
                ' the field shows just "-".
                frmInput.txtExpires.Text = m & "-" & yr
                frmInput.Button2.Visible = False
                frmInput.Button1.Visible = True
                result = frmInput.ShowDialog()
                If result <> System.Windows.Forms.DialogResult.Cancel Then
                    m_CustNumber = frmInput.TextBox1.Text
                    m_InstallCode = frmInput.TextBox2.Text
                End If
                frmInput.Dispose()

            End If

            If m_CustNumber <> "" Then
                strWebCode = GenerateCode(m_CustNumber)
                If m_InstallCode.ToUpper.StartsWith(strWebCode.ToUpper) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns a customer number of the form digits-hyphen-digits into letters, using one table for
    ''' the first part and another for the second. The hyphen itself becomes "X". For "12-34" the
    ''' result is "APXCN". Characters missing from a table contribute nothing.
    ''' </summary>
    Public Function GenerateCode(ByVal argCust As String) As String
        Try
            Dim strResult As String = ""
            Dim ary() As String
            Dim aryC() As Char
            Dim chrChar As Char

            ary = argCust.Split("-")
            ' Exactly one hyphen is required; otherwise the result is "".
            If ary.Length <> 2 Then
                Return ""
            End If
            aryC = ary(0).ToCharArray

            For Each chrChar In aryC
                strResult = strResult & ConvertNumber1(chrChar.ToString)
            Next
            strResult = strResult & ConvertNumber1("-")

            aryC = ary(1).ToCharArray
            For Each chrChar In aryC
                strResult = strResult & ConvertNumber2(chrChar.ToString)
            Next

            Return strResult

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Reverses ConvertNumber1, so "A" gives "1" and "X" gives "-"; other letters give "".
    ''' </summary>
    Private Function ReturnNumber1(ByVal argN As String) As String
        Select Case argN.ToUpper
            Case "H" : Return "0"
            Case "A" : Return "1"
            Case "P" : Return "2"
            Case "S" : Return "3"
            Case "Y" : Return "4"
            Case "N" : Return "5"
            Case "C" : Return "6"
            Case "G" : Return "7"
            Case "E" : Return "8"
            Case "F" : Return "9"
            Case "X" : Return "-"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Reverses ConvertNumber2, so "E" gives "1" and "Z" gives "-".
    ''' </summary>
    Private Function ReturnNumber2(ByVal argN As String) As String
        Select Case argN.ToUpper
            Case "M" : Return "9"
            Case "A" : Return "8"
            Case "P" : Return "7"
            Case "S" : Return "6"
            Case "Y" : Return "5"
            Case "N" : Return "4"
            Case "C" : Return "3"
            Case "G" : Return "2"
            Case "E" : Return "1"
            Case "F" : Return "0"
            Case "Z" : Return "-"
            Case Else : Return ""
        End Select
    End Function


    ''' <summary>
    ''' Digit-to-letter table for the first part of a customer number; "-" maps to "X".
    ''' </summary>
    Private Function ConvertNumber1(ByVal argN As String) As String
        Select Case argN.ToUpper
            Case "0" : Return "H"
            Case "1" : Return "A"
            Case "2" : Return "P"
            Case "3" : Return "S"
            Case "4" : Return "Y"
            Case "5" : Return "N"
            Case "6" : Return "C"
            Case "7" : Return "G"
            Case "8" : Return "E"
            Case "9" : Return "F"
            Case "-" : Return "X"
            Case Else : Return ""
        End Select


    End Function
    ''' <summary>
    ''' Digit-to-letter table for the second part, distinct from ConvertNumber1 so that the same
    ''' digit encodes differently in each part.
    ''' </summary>
    Private Function ConvertNumber2(ByVal argN As String) As String
        Select Case argN.ToUpper
            Case "9" : Return "M"
            Case "8" : Return "A"
            Case "7" : Return "P"
            Case "6" : Return "S"
            Case "5" : Return "Y"
            Case "4" : Return "N"
            Case "3" : Return "C"
            Case "2" : Return "G"
            Case "1" : Return "E"
            Case "0" : Return "F"
            Case "-" : Return "Z"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Builds the checksum and slot section that BuildActiveListfromString reads back. With default
    ''' slots and "A" it returns "75A-62856-31279-46277". Each group stays five characters only
    ''' while every slot holds a single digit.
    ''' </summary>
    Public Function GetActiveListString(ByVal argCnt As String) As String

        Dim strResult As String = ""
        Dim i As Integer

        ' The sum goes first so that Val in BuildActiveListfromString can read it back as the
        ' checksum.
        strResult = SumActiveList.ToString.Trim

        strResult = strResult & argCnt & "-"

        For i = 1 To 5
            strResult = strResult & m_PActiveList(i).ToString.Trim
        Next
        strResult = strResult & "-"
        For i = 6 To 10
            strResult = strResult & m_PActiveList(i).ToString.Trim
        Next
        strResult = strResult & "-"
        For i = 11 To 15
            strResult = strResult & m_PActiveList(i).ToString.Trim
        Next

        Return strResult


    End Function
    ''' <summary>
    ''' Adds slots 1 to 15; with the defaults this is 6+2+8+5+6+3+1+2+7+9+4+6+2+7+7 = 75.
    ''' </summary>
    Public Function SumActiveList() As Integer

        Dim i As Integer
        Dim total As Integer = 0

        For i = 1 To 15
            total += m_PActiveList(i)
        Next
        Return total
    End Function

    ''' <summary>
    ''' Writes any value into any slot and returns the new sum. An index outside 0 to 15 throws,
    ''' because nothing here catches it.
    ''' </summary>
    Public Function SetPactiveValue(ByVal argValue As Integer, ByVal argIndex As Integer) As Integer

        m_PActiveList(argIndex) = argValue

        Return SumActiveList()
    End Function

    ''' <summary>
    ''' Restores default digits, names, display aliases and display order for all fifteen slots.
    ''' Every default digit is nonzero, so each feature becomes inactive.
    ''' </summary>
    Public Sub ResetActiveList()
        Dim i As Integer
        With m_PActiveList
            For i = 1 To 15
                Select Case i
                    Case 1
                        ' SetValue(value, index) writes the digit into element i of m_PActiveList.
                        .SetValue(6, i)
                        m_PActiveNames(i) = "xgtools"
                        m_PactiveAliases(i) = "DalneRex XG Tools"
                        m_PActiveOrder(i) = 2

                    Case 2
                        .SetValue(2, i)
                        m_PActiveNames(i) = "gps2gis"
                        m_PactiveAliases(i) = "GPS2GIS Tools"
                        m_PActiveOrder(i) = 1


                    Case 3
                        .SetValue(8, i)
                        m_PActiveNames(i) = "ms4gis"
                        m_PactiveAliases(i) = "MS4GIS Tools"
                        m_PActiveOrder(i) = 5


                    Case 4
                        .SetValue(5, i)
                        m_PActiveNames(i) = "publisher"
                        m_PactiveAliases(i) = "DalneRex XG Publisher"
                        m_PActiveOrder(i) = 13


                    Case 5
                        .SetValue(6, i)
                        m_PActiveNames(i) = "application"
                        m_PactiveAliases(i) = "DalneRex XG Application Interface"
                        m_PActiveOrder(i) = 4


                    Case 6
                        .SetValue(3, i)
                        m_PActiveNames(i) = "mediamanager"
                        m_PactiveAliases(i) = "Media Manager Tools"
                        m_PActiveOrder(i) = 6


                    Case 7
                        .SetValue(1, i)
                        m_PActiveNames(i) = "pictometry"
                        m_PactiveAliases(i) = "Pictometry Tools"
                        m_PActiveOrder(i) = 7


                    Case 8
                        .SetValue(2, i)
                        m_PActiveNames(i) = ""
                        m_PactiveAliases(i) = ""
                        m_PActiveOrder(i) = 11

                    Case 9
                        .SetValue(7, i)
                        m_PActiveNames(i) = "mobile"
                        m_PactiveAliases(i) = "Mobile Tools"
                        m_PActiveOrder(i) = 12

                    Case 10
                        .SetValue(9, i)
                        m_PActiveNames(i) = "deedrunner"
                        m_PactiveAliases(i) = "DeedRunner Tools"
                        m_PActiveOrder(i) = 3

                    Case 11
                        .SetValue(4, i)
                        m_PActiveNames(i) = "gold"
                        m_PactiveAliases(i) = "XG Gold Publishing (XG Publisher)"
                        m_PActiveOrder(i) = 10

                    Case 12
                        .SetValue(6, i)
                        m_PActiveNames(i) = "editing"
                        m_PactiveAliases(i) = "Linked Table Tools"
                        m_PActiveOrder(i) = 9

                    Case 13
                        .SetValue(2, i)
                        m_PActiveNames(i) = "geosearchbuilder"
                        m_PactiveAliases(i) = "DalneRex XG GeoSearchBuilder"
                        ' -1 keeps position 13 out of FilllistViewRegistration; positions 14 and
                        ' 15 below are excluded the same way.
                        m_PActiveOrder(i) = -1

                    Case 14
                        .SetValue(7, i)
                        m_PActiveNames(i) = ""
                        m_PactiveAliases(i) = ""
                        m_PActiveOrder(i) = -1

                    Case 15
                        .SetValue(7, i)
                        m_PActiveNames(i) = ""
                        m_PactiveAliases(i) = ""
                        m_PActiveOrder(i) = -1

                End Select
            Next
        End With

    End Sub


End Class
End Namespace
