Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Management
Imports System.Runtime.InteropServices
Imports ADODB

Namespace Shared5
''' <summary>
''' COM-visible licensing helper with two parallel stores. One is a set of HKLM subkeys 0 to 19
''' under a fixed root, each holding Alias, SerialNumber and Key, plus a Hash subkey holding a drive
''' serial. The other is the Access license database, with a settings table of name/value rows and
''' an installations table keyed by product number. Methods ending in 2 work against the registry
''' and the others against the database. UpdateLicenseFromRegistry copies registry values into the
''' database and sets the REGISTRY flag that IsFirstTime reads. A product is licensed when XORing
''' its 8-letter serial with its 8-letter key yields an expected 8-letter string.
''' </summary>
<ComClass(clsMSRegistration5.ClassId, clsMSRegistration5.InterfaceId, clsMSRegistration5.EventsId), _
ProgId("IxtaVikShared.clsMSRegistration5")> Public Class clsMSRegistration5

    ''' <summary>
    ''' Folder that holds the license database; each database method appends the same relative file
    ''' name to it, so relocating the file means changing this constant and each of those path
    ''' expressions.
    ''' </summary>
    Private Const m_XGCommon As String = "c:\_XGPersonalLayers\Common"

    ''' <summary>
    ''' Registry root under HKEY_LOCAL_MACHINE; the trailing backslash lets a product index be
    ''' appended directly, so index 3 names the subkey ending in Installations\3.
    ''' </summary>
    Private Const mvarRootKey As String = "Software\IxtaVik\Installations\"
    ''' <summary>
    ''' Serial and key length; GenerateRandomSerialNumber and the check methods work with the
    ''' literal 8 as well, so both places set the length.
    ''' </summary>
    Private Const gbytSerialLength As Integer = 8

    ''' <summary>
    ''' Only GetHardDriveSerialNumber writes and reads this list, replacing it on every call.
    ''' </summary>
    Private myDrives() As String

#Region "COM GUIDs"
    ''' <summary>
    ''' The three GUIDs fix the COM class, interface and event identities named in the ComClass
    ''' attribute; COM clients bind to these values, so changing any of them breaks existing
    ''' registrations.
    ''' </summary>
    Public Const ClassId As String = "2729572C-511A-474E-A2FE-38DAF147F1D4"
    Public Const InterfaceId As String = "82AD9687-D6FC-4274-A7F9-465E7E929033"
    Public Const EventsId As String = "D9F285EC-B411-402E-B9A1-F547C3464B79"
#End Region

    ''' <summary>
    ''' Public parameterless constructor, which COM needs to create instances through the ProgId.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns True only when the registry root exists and the license database does not record
    ''' REGISTRY = TRUE; a missing root key returns False without touching the database. Under On
    ''' Error Resume Next a failing OpenSubKey leaves myRegistry as Nothing, which also returns
    ''' False.
    ''' </summary>
    Function IsFirstTime() As Boolean
        On Error Resume Next
        Dim myRegistry As RegistryKey
        Dim myRoot As String

        myRoot = mvarRootKey
        ' Opened read-only, because the key is only probed for existence and closed again.
        myRegistry = Registry.LocalMachine.OpenSubKey(myRoot, False)
        If myRegistry Is Nothing Then
            Return False
        Else
            myRegistry.Close()
            ' With the root present, the decision moves to the database flag written by
            ' UpdateLicenseFromRegistry.
            Return CheckDBIsFirstTime()
        End If

    End Function
    ''' <summary>
    ''' Returns False only when the settings row REGISTRY exists and its value equals "TRUE"; a
    ''' connection failure or a missing or null row returns True, and so does any other value.
    ''' IsFirstTime relies on this to decide whether registry seeding is still pending.
    ''' </summary>
    Private Function CheckDBIsFirstTime() As Boolean
        Dim mvarValue As String = ""
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        Dim rs As ADODB.Recordset
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"

        If dc.ConnectADO_Access(myDBPath) = True Then

            ' Only the first matching row is inspected; any further REGISTRY rows are ignored.
            rs = dc.GetRecordset("select * from settings where settingname = 'REGISTRY'")
            If Not rs Is Nothing Then
                If Not rs.EOF Then
                    If Not IsDBNull(rs.Fields("settingvalue").Value) Then
                        mvarValue = rs.Fields("settingvalue").Value
                        ' Closed on this early exit because the common close below is skipped.
                        If mvarValue = "TRUE" Then
                            dc.CloseConnection()
                            Return False
                        End If
                    End If
                End If
            End If
            dc.CloseConnection()
        End If

        dc = Nothing
        rs = Nothing
        ' Reached on every path other than the REGISTRY = TRUE one.
        Return True
    End Function

    ''' <summary>
    ''' Seeds the registry on a machine that has no root key yet. It stores the current drive serial
    ''' under Hash\Protected, then creates subkeys 0 to 19, each with an Alias, a fresh random
    ''' SerialNumber and an empty Key. If the root already exists, nothing is written, so existing
    ''' aliases, serials and keys are not overwritten here.
    ''' </summary>
    Private Function InitializeRegistry() As Integer
        'first check to see if we have already been registered
        Dim myNewSerial As String = ""
        Dim myKey As Int32
        Dim myDrive As String = ""

        ' Queried before the branch so the value is ready for the Hash subkey; when no logical
        ' disk matches, myDrive keeps its initial value.
        GetHardDriveSerialNumber(myDrive)

        Dim myRegistry As RegistryKey
        Dim myRoot As String
        myRoot = mvarRootKey
        Debug.WriteLine(myRoot)
        myNewSerial = ""

        myRegistry = Registry.LocalMachine.OpenSubKey(myRoot, False)
        If myRegistry Is Nothing Then

            ' Creating the root first makes IsFirstTime see it on later calls; CreateSubKey also
            ' creates any missing parent keys.
            myRegistry = Registry.LocalMachine.CreateSubKey(myRoot)
            myRoot = "Software\IxtaVik\Installations\Hash"
            myRegistry = Registry.LocalMachine.CreateSubKey(myRoot)
            ' Opened writable so SetValue can store the drive serial.
            myRegistry = Registry.LocalMachine.OpenSubKey(myRoot, True)
            ' CheckComputer2 later compares this value with the live drive serial, ignoring case.
            myRegistry.SetValue("Protected", myDrive)
            myRegistry.Close()

            myRoot = mvarRootKey

            'create the install key
            For myKey = 0 To 19
                ' Twenty product slots, matching the 0 to 19 ranges used by
                ' CheckRegistration(String), GetRegistrationAliases and CheckRegistrationNew.
                myRoot = mvarRootKey
                myRoot = mvarRootKey & myKey.ToString

                myRegistry = Registry.LocalMachine.CreateSubKey(myRoot)
                myRegistry = Registry.LocalMachine.OpenSubKey(myRoot, True)

                ' Indices 0 to 6 get fixed product aliases. Indices 7 to 19 start with an empty
                ' alias, which AddAlias2 can fill later because it only writes over an empty
                ' alias.
                Select Case myKey
                    Case Is = 0
                        myRegistry.SetValue("Alias", "XGPublisherExtension")
                    Case Is = 1
                        myRegistry.SetValue("Alias", "XGGeoCodeBuilderExtension")
                    Case Is = 2
                        myRegistry.SetValue("Alias", "XGTaxRollExtension")
                    Case Is = 3
                        myRegistry.SetValue("Alias", "XGPictometryExtension")
                    Case Is = 4
                        myRegistry.SetValue("Alias", "GPS2GISExtension")
                    Case Is = 5
                        myRegistry.SetValue("Alias", "ExportIRMAProjectExtension")
                    Case Is = 6
                        myRegistry.SetValue("Alias", "XGPublisherPro")
                    Case Else
                        myRegistry.SetValue("Alias", "")
                End Select
                ' Called once per slot, so each slot draws its own 8-letter serial. The key stays
                ' empty until AddKey2 stores one, and an empty key fails every check.
                GenerateRandomSerialNumber(myNewSerial)
                myRegistry.SetValue("SerialNumber", myNewSerial)
                myRegistry.SetValue("Key", "")
                myRegistry.Close()
            Next
        End If
    End Function
    ''' <summary>
    ''' Registry counterpart of AddKey. It makes sure the registry is initialised and refuses to
    ''' write unless CheckComputer confirms the drive serial stored in the database. It then sets
    ''' the Key value of subkey KeyIndex. It returns False when the drive check fails or the subkey
    ''' does not exist, for example index 25, since only 0 to 19 are created. The slot's serial is
    ''' left untouched.
    ''' </summary>
    Function AddKey2(ByVal KeyIndex As Int32, ByVal Key As String) As Boolean
        'OLE interface for adding key to registry
        On Error Resume Next
        Dim myRegistry As RegistryKey
        Dim myRoot As String
        Dim myValue As String
        'first check for first time
        If IsFirstTime() = True Then
            InitializeRegistry()
        End If

        ' The gate reads the HARDDRIVE row from the database, not the registry Hash value, so
        ' without that row no registry key can be written.
        If CheckComputer() = False Then
            Return False
        End If

        myRoot = mvarRootKey & KeyIndex.ToString
        ' Opened writable; Nothing when the index has no subkey.
        myRegistry = Registry.LocalMachine.OpenSubKey(myRoot, True)

        If myRegistry Is Nothing Then
            Return False
        Else
            myRegistry.SetValue("Key", Key)
            myRegistry.Close()
            Return True
        End If

    End Function
    ''' <summary>
    ''' Database routine that binds product slot KeyIndex to an alias. It first inserts a COMPUTER
    ''' settings row with the current machine name if none exists; CheckComputerName later compares
    ''' against that row. If the existing installations row has an alias that differs ignoring case,
    ''' the row gets the new alias and its key and serial are cleared. Any empty or null serial is
    ''' then replaced by a new random one. Example: changing old alias "abc" to "ABC" keeps the key
    ''' and serial, while "XYZ" clears the key and issues a fresh serial. A product with no row is
    ''' not inserted.
    ''' </summary>
    Function AddAlias(ByVal KeyIndex As Int32, ByVal KeyAlias As String) As Boolean
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim oldalias As String = ""
        Dim value As String
        Dim digit As String = ""
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"

        If dc.ConnectADO_Access(myDBPath) Then

            'make sure the computer record is correct
            rs = dc.GetRecordset("select * from settings where settingname = 'COMPUTER'")
            ' An existing COMPUTER row is left as is, even if it names another machine; only a
            ' missing row is filled.
            If rs.EOF() Then
                rs.AddNew()
                rs.Fields("settingname").Value = "COMPUTER"
                rs.Fields("settingvalue").Value = My.Computer.Name.ToString
                rs.Update()
            End If
            ' KeyIndex is an Int32, so the concatenated SQL can only contain digits and a sign.
            rs = dc.GetRecordset("select * from installations where product = " & KeyIndex.ToString)
            If Not rs Is Nothing Then
                If Not rs.EOF() Then
                    If Not IsDBNull(rs.Fields("alias").Value) Then
                        oldalias = rs.Fields("alias").Value
                    End If
                    ' Key and serial are cleared together because a key only passes the XOR check
                    ' against the serial it was paired with.
                    If oldalias.ToUpper <> KeyAlias.ToUpper Then
                        rs.Fields("alias").Value = KeyAlias
                        rs.Fields("key").Value = ""
                        rs.Fields("serialnumber").Value = ""
                        rs.Update()
                    End If
                    ' Also runs right after an alias change, when the serial was just set to "",
                    ' so a changed alias always ends with a new serial.
                    If Not IsDBNull(rs.Fields("serialnumber").Value) Then
                        If (rs.Fields("serialnumber").Value = "") Then
                            GenerateRandomSerialNumber(digit)
                            rs.Fields("serialnumber").Value = digit
                            rs.Update()
                        End If
                    Else
                        GenerateRandomSerialNumber(digit)
                        rs.Fields("serialnumber").Value = digit
                        rs.Update()
                    End If
                End If
            End If
            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing

        Return oldalias
    End Function
    ''' <summary>
    ''' Returns the settingvalue of the USERINFO settings row, or "" when the database cannot be
    ''' opened or the row is missing or null.
    ''' </summary>
    Function GetUserInfo() As String
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim oldalias As String = ""
        Dim value As String
        Dim digit As String = ""
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"

        If dc.ConnectADO_Access(myDBPath) Then
            rs = dc.GetRecordset("select * from settings where settingname = 'USERINFO'")
            If Not rs.EOF() Then
                If Not IsDBNull(rs.Fields("settingvalue").Value) Then
                    oldalias = rs.Fields("settingvalue").Value
                End If
                dc.CloseConnection()
            End If
        Else

        End If
        dc = Nothing
        rs = Nothing
        Return oldalias
    End Function
    ''' <summary>
    ''' Upserts the USERINFO settings row with argInfo: a missing row is added and an existing one
    ''' is overwritten. GetUserInfo reads the same row back.
    ''' </summary>
    Function AddUserInfo(ByVal argInfo As String) As Boolean
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim oldalias As String = ""
        Dim value As String
        Dim digit As String = ""
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"

        If dc.ConnectADO_Access(myDBPath) Then

            rs = dc.GetRecordset("select * from settings where settingname = 'USERINFO'")
            ' AddNew positions on a new record, so the field assignments below serve both insert
            ' and update.
            If rs.EOF() Then
                rs.AddNew()

            End If
            rs.Fields("settingname").Value = "USERINFO"
            rs.Fields("settingvalue").Value = argInfo
            rs.Update()

            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing

        Return oldalias
    End Function

    ''' <summary>
    ''' Database routine that stores an issued key together with its serial for product KeyIndex,
    ''' overwriting both. It returns True only when the installations row exists. Unlike AddKey2, it
    ''' makes no drive or machine check.
    ''' </summary>
    Function AddKey(ByVal KeyIndex As Int32, ByVal Key As String, ByVal Serial As String) As Boolean
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim oldalias As String = ""
        Dim value As String
        Dim digit As String = ""
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"

        If dc.ConnectADO_Access(myDBPath) Then
            rs = dc.GetRecordset("select * from installations where product = " & KeyIndex.ToString)
            If Not rs Is Nothing Then
                If Not rs.EOF() Then
                    rs.Fields("key").Value = Key
                    ' The serial is written with the key because the pair is only valid together
                    ' under the CheckRegistration methods.
                    rs.Fields("serialnumber").Value = Serial
                    rs.Update()
                    dc.CloseConnection()
                    dc = Nothing
                    Return True
                End If
            End If
            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing
        Return False
    End Function
    ''' <summary>
    ''' Writes an alias into registry slot KeyIndex only when that slot's Alias is empty, returning
    ''' True on a write. An occupied slot or a missing subkey returns False, so the preset aliases
    ''' of slots 0 to 6 cannot be replaced through this method.
    ''' </summary>
    Function AddAlias2(ByVal KeyIndex As Int32, ByVal KeyAlias As String) As Boolean
        On Error Resume Next
        Dim myRegistry As RegistryKey
        Dim myRoot As String
        Dim myValue As String
        'first check for first time
        If IsFirstTime() Then
            InitializeRegistry()
        End If

        myRoot = mvarRootKey & KeyIndex.ToString
        myRegistry = Registry.LocalMachine.OpenSubKey(myRoot, True)
        If myRegistry Is Nothing Then
            Return False
        End If

        ' GetValue with a default of "" treats a missing Alias value the same as an empty one.
        If myRegistry.GetValue("Alias", "") = "" Then
            myRegistry.SetValue("Alias", KeyAlias)
            myRegistry.Close()
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds a 20-element alias array indexed by product number. Each entry starts as its own
    ''' index as text (entry 4 is "4") and is replaced by the alias from the database row with that
    ''' product number. Entries without a row, or whose alias is null, keep the number. A non-null
    ''' empty alias does replace the number with "". Rows with product 20 or above are skipped by
    ''' the length check.
    ''' </summary>
    Function GetRegistrationAliases() As String()
        'Return an array of aliases
        Dim mvarKeyAlias() As String = New String(19) {}
        Dim product As Integer
        Dim i As Integer
        Dim rs As ADODB.Recordset

        For product = 0 To 19
            mvarKeyAlias(product) = product.ToString
        Next

        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        ' Without this connection the array is returned with only the number placeholders.
        If dc.ConnectADO_Access(myDBPath) = True Then

            ' Ordered by product; with duplicate product numbers, the last row read wins.
            rs = dc.GetRecordset("select * from installations order by product")
            If Not rs Is Nothing Then
                Do While Not rs.EOF
                    i = rs.Fields("product").Value
                    If i < mvarKeyAlias.Length Then
                        If Not IsDBNull(rs.Fields("alias").Value) Then
                            mvarKeyAlias(i) = rs.Fields("alias").Value
                        End If
                    End If
                    rs.MoveNext()
                Loop

            End If

            dc.CloseConnection()
        End If

        dc = Nothing
        rs = Nothing
        Return mvarKeyAlias
    End Function
    ''' <summary>
    ''' Returns True only when the COMPUTER settings row equals My.Computer.Name ignoring case, so a
    ''' stored "ws-01" matches machine "WS-01". A missing database, row or value returns False.
    ''' CheckRegistration(Integer) uses this as its first gate.
    ''' </summary>
    Function CheckComputerName() As Boolean
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim mvarComputerName As String = ""
        mvarComputerName = My.Computer.Name
        Dim dc As dotNetDataConnection5.clsGsConn5
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        If dc.ConnectADO_Access(myDBPath) = True Then
            'make sure the computer record is correct
            rs = dc.GetRecordset("select * from settings where settingname = 'COMPUTER'")
            If Not rs Is Nothing Then
                If Not rs.EOF() Then
                    If Not IsDBNull(rs.Fields("settingvalue").Value) Then
                        If mvarComputerName.ToUpper = UCase(rs.Fields("settingvalue").Value) Then
                            dc.CloseConnection()
                            dc = Nothing
                            Return True
                        End If
                    End If

                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Compares the live volume serial of the system drive with the HARDDRIVE settings row,
    ''' ignoring case, and returns True only on a match. AddKey2 uses it to block key writes when
    ''' the stored drive serial does not match. No method of this class writes the HARDDRIVE row, so
    ''' it has to be present in the database already.
    ''' </summary>
    Private Function CheckComputer() As Boolean
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim digit As String = ""
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        ' Queried on every call, so the comparison follows the current hardware rather than a
        ' cached value.
        GetHardDriveSerialNumber(digit)
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        If dc.ConnectADO_Access(myDBPath) = True Then
            'make sure the computer record is correct
            rs = dc.GetRecordset("select * from settings where settingname = 'HARDDRIVE'")
            If Not rs Is Nothing Then
                If Not rs.EOF() Then
                    If Not IsDBNull(rs.Fields("settingvalue").Value) Then
                        If digit.ToUpper = UCase(rs.Fields("settingvalue").Value) Then
                            dc.CloseConnection()
                            dc = Nothing
                            Return True
                        End If
                    End If

                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Registry-only machine check that compares Hash\Protected with the current drive serial,
    ''' ignoring case. On a first run it initialises the registry and then reaches no Return, so the
    ''' result is the Boolean default False. A missing Hash subkey or a differing serial also
    ''' returns False.
    ''' </summary>
    Private Function CheckComputer2() As Boolean

        On Error Resume Next

        Dim myRegistry As RegistryKey
        Dim myRoot As String
        Dim myValue As String
        Dim myDrive As String = ""

        'first check for first time
        If IsFirstTime() Then
            InitializeRegistry()
        Else

            GetHardDriveSerialNumber(myDrive)

            myRoot = "Software\IxtaVik\Installations\Hash"
            myRegistry = Registry.LocalMachine.OpenSubKey(myRoot)

            If myRegistry Is Nothing Then
                'application can't be used because the computer info has been changed
                Return False
            End If
            Dim mySavedDrive As String = myRegistry.GetValue("Protected", "")

            If mySavedDrive.ToUpper <> myDrive.ToUpper Then
                Return False
            End If

            Return True

        End If

    End Function

    ''' <summary>
    ''' Get always yields True, and Set discards the assigned value.
    ''' </summary>
    Public Property Version2() As Boolean
        Get
            Version2 = True
        End Get
        Set(ByVal Value As Boolean)
            'cant change version number
        End Set
    End Property

    ''' <summary>
    ''' Looks up a product by alias and validates it. It walks registry slots 0 to 19, comparing
    ''' each Alias with KeyAlias ignoring case. On the first match it delegates to
    ''' CheckRegistration(Integer), which reads serial and key from the database rather than the
    ''' registry. The first missing slot ends the scan with False, and a scan without a match falls
    ''' out with the default False. Example: "abc" matching slot 7's "ABC" returns
    ''' CheckRegistration(7).
    ''' </summary>
    Function CheckRegistration(ByVal KeyAlias As String) As Boolean
        On Error Resume Next
        Dim i As Integer
        'first check for first time
        If IsFirstTime() = True Then
            InitializeRegistry()
        End If

        'loops through each key entry checking for the alias passed
        'if alias matches then test to see if the key is valid
        For i = 0 To 19
            Dim myRegistry As RegistryKey
            Dim myRoot As String
            Dim myAlias As String
            myRoot = mvarRootKey & i.ToString
            myRegistry = Registry.LocalMachine.OpenSubKey(myRoot)
            If myRegistry Is Nothing Then
                Return False
            End If

            myAlias = myRegistry.GetValue("Alias", "")
            If KeyAlias.ToUpper = myAlias.ToUpper Then
                ' Because i is an Integer, overload resolution picks the Integer version, not the
                ' (String, String) one.
                If CheckRegistration(i) = True Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Reads the alias of product Index from the first matching installations row. There is no EOF
    ''' test, so with no row the field access raises an error. On Error Resume Next skips the
    ''' assignment, and "" is returned.
    ''' </summary>
    Function GetAlias(ByVal Index As Integer) As String
        Dim myAlias As String = ""
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        If dc.ConnectADO_Access(myDBPath) Then
            rs = dc.GetRecordset("select * from installations where product = " & Index.ToString)
            If Not rs Is Nothing Then
                If Not IsDBNull(rs.Fields("alias").Value) Then
                    myAlias = rs.Fields("alias").Value
                End If
            End If
            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing
        Return myAlias
    End Function
    ''' <summary>
    ''' Same lookup pattern as GetAlias, returning the key column of product Index or "";
    ''' CheckRegistration(Integer) reads keys through this private copy.
    ''' </summary>
    Private Function GetKeyP(ByVal Index As Integer) As String
        Dim mykey As String = ""
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        If dc.ConnectADO_Access(myDBPath) Then
            rs = dc.GetRecordset("select * from installations where product = " & Index.ToString)
            If Not rs Is Nothing Then
                If Not IsDBNull(rs.Fields("key").Value) Then
                    mykey = rs.Fields("key").Value
                End If
            End If
            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing
        Return mykey
    End Function
    ''' <summary>
    ''' Public key read for product Index: the key column of the first matching installations row,
    ''' or "" when the database, row or value is missing.
    ''' </summary>
    Function GetKey(ByVal Index As Integer) As String
        Dim mykey As String = ""
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        If dc.ConnectADO_Access(myDBPath) Then
            rs = dc.GetRecordset("select * from installations where product = " & Index.ToString)
            If Not rs Is Nothing Then
                If Not IsDBNull(rs.Fields("key").Value) Then
                    mykey = rs.Fields("key").Value
                End If
            End If
            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing
        Return mykey
    End Function

    ''' <summary>
    ''' Reads the Key value of registry slot Index, returning "" when the slot or value is missing;
    ''' UpdateLicenseFromRegistry copies it into the database.
    ''' </summary>
    Function GetKey2(ByVal Index As Integer) As String
        On Error Resume Next
        Dim myRegistry As RegistryKey
        Dim myRoot As String

        myRoot = mvarRootKey & Index.ToString
        myRegistry = Registry.LocalMachine.OpenSubKey(myRoot)
        If myRegistry Is Nothing Then
            Return ""
        End If
        Dim myRValue As String = myRegistry.GetValue("Key", "")

        Return myRValue
    End Function
    ''' <summary>
    ''' Reads the SerialNumber value of registry slot Index, with the same "" result for a missing
    ''' slot or value.
    ''' </summary>
    Function GetSerial2(ByVal Index As Integer) As String
        On Error Resume Next
        Dim myRegistry As RegistryKey
        Dim myRoot As String

        myRoot = mvarRootKey & Index.ToString
        myRegistry = Registry.LocalMachine.OpenSubKey(myRoot)
        If myRegistry Is Nothing Then

            Return ""
        End If
        Dim myRValue As String = myRegistry.GetValue("SerialNumber", "")

        Return myRValue
    End Function
    ''' <summary>
    ''' Reads the Alias value of registry slot Index, with the same "" result for a missing slot or
    ''' value.
    ''' </summary>
    Function GetAlias2(ByVal Index As Integer) As String
        On Error Resume Next
        Dim myRegistry As RegistryKey
        Dim myRoot As String

        myRoot = mvarRootKey & Index.ToString
        myRegistry = Registry.LocalMachine.OpenSubKey(myRoot)
        If myRegistry Is Nothing Then

            Return ""
        End If
        Dim myRValue As String = myRegistry.GetValue("Alias", "")

        Return myRValue
    End Function
    ''' <summary>
    ''' Serial column of product Index, read for CheckRegistration(Integer). There is no error
    ''' handler here, so a failure such as reading a field with no matching row is raised to the
    ''' caller. In CheckRegistration(Integer), the Try block then ends in False.
    ''' </summary>
    Private Function GetSerialP(ByVal Index As Integer) As String
        Dim mySerialNumber As String = ""
        Dim rs As ADODB.Recordset
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        If dc.ConnectADO_Access(myDBPath) = True Then
            rs = dc.GetRecordset("select * from installations where product = " & Index.ToString)
            If Not rs Is Nothing Then
                If Not IsDBNull(rs.Fields("serialnumber").Value) Then
                    mySerialNumber = rs.Fields("serialnumber").Value
                End If
            End If
            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing
        Return mySerialNumber
    End Function
    ''' <summary>
    ''' Public twin of GetSerialP with the same lookup; errors likewise reach the caller.
    ''' </summary>
    Function GetSerial(ByVal Index As Integer) As String
        Dim mySerialNumber As String = ""
        Dim rs As ADODB.Recordset
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        If dc.ConnectADO_Access(myDBPath) = True Then
            rs = dc.GetRecordset("select * from installations where product = " & Index.ToString)
            If Not rs Is Nothing Then
                If Not IsDBNull(rs.Fields("serialnumber").Value) Then
                    mySerialNumber = rs.Fields("serialnumber").Value
                End If
            End If
            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing
        Return mySerialNumber
    End Function

    ''' <summary>
    ''' Blanks alias, key and serial on every installations row, so every database-based check fails
    ''' until new keys are stored. The rows themselves are kept, and so is the settings table,
    ''' including the REGISTRY flag.
    ''' </summary>
    Sub ClearLicenseFile()
        Dim rs As ADODB.Recordset
        Dim mvarValue As String = ""
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        If dc.ConnectADO_Access(myDBPath) Then

            rs = dc.GetRecordset("select * from installations ")
            If Not rs Is Nothing Then
                Do Until rs.EOF()
                    rs.Fields("alias").Value = ""
                    rs.Fields("key").Value = ""
                    rs.Fields("serialnumber").Value = ""
                    rs.Update()
                    rs.MoveNext()
                Loop
            End If
            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Copies each installations row's alias, key and serial from the registry slot with the same
    ''' product number, then sets the settings row REGISTRY to TRUE. Once that flag is set,
    ''' IsFirstTime returns False, so the registry-seeding path is not taken again. Rows whose slot
    ''' is missing get "" in all three columns, because the registry readers return "" for them.
    ''' </summary>
    Sub UpdateLicenseFromRegistry()
        Dim i As Integer
        Dim rs As ADODB.Recordset
        Dim mvarValue As String = ""
        Dim myDBPath As String = m_XGCommon & "\ixtavik\xglicense.xgd"
        Dim dc As dotNetDataConnection5.clsGsConn5
        dc = New dotNetDataConnection5.clsGsConn5
        dc.Password = "<license-db-password>"
        If dc.ConnectADO_Access(myDBPath) Then

            rs = dc.GetRecordset("select * from installations ")
            If Not rs Is Nothing Then
                Do Until rs.EOF()
                    ' Only products that already have a row are synchronised; no rows are created
                    ' for registry slots that lack one.
                    i = rs.Fields("product").Value
                    rs.Fields("alias").Value = GetAlias2(i)
                    rs.Fields("key").Value = GetKey2(i)
                    rs.Fields("serialnumber").Value = GetSerial2(i)
                    rs.Update()
                    rs.MoveNext()
                Loop
            End If

            ' Written after the copy loop, so the flag only appears once the rows have been
            ' updated.
            rs = dc.GetRecordset("select * from settings where settingname = 'REGISTRY'")
            If Not rs Is Nothing Then
                If rs.EOF Then
                    rs.AddNew()
                End If
                rs.Fields("settingname").Value = "REGISTRY"
                rs.Fields("settingvalue").Value = "TRUE"
                rs.Update()
            End If
            dc.CloseConnection()
        End If
        dc = Nothing
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Database-based licence check for product Index. It requires the COMPUTER row to match this
    ''' machine, then reads serial and key, each of which must be exactly 8 characters. The pair
    ''' passes if it meets either the common target of CheckRegistration(String, String) or the
    ''' per-product target of CheckRegistrationNew. Any exception is written to the debug output,
    ''' and the function returns the default False.
    ''' </summary>
    Function CheckRegistration(ByVal Index As Integer) As Boolean
        Dim mySerialNumber As String
        Dim myKey As String

        Try

            If CheckComputerName() = False Then
                Return False
            End If


            mySerialNumber = GetSerialP(Index)
            myKey = GetKeyP(Index)

            ' Guarantees the 8 characters that the XOR loops index with Chars(0) to Chars(7); Or
            ' evaluates both sides, which is harmless for these length reads.
            If myKey.Length <> 8 Or mySerialNumber.Length <> 8 Then
                Return False
            End If

            ' Tried first, and it ignores Index, so a pair accepted by the common target is valid
            ' for any product slot.
            If CheckRegistration(mySerialNumber, myKey) Then
                Return True
            End If

            Return CheckRegistrationNew(Index, mySerialNumber, myKey)
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.Message)
            If ex.InnerException IsNot Nothing Then
                System.Diagnostics.Debug.WriteLine(ex.InnerException.Message)
            End If
        End Try

    End Function
    ''' <summary>
    ''' Registry twin of CheckRegistration(Integer). It initialises the registry when IsFirstTime
    ''' says so, reads SerialNumber and Key from slot Index, requires 8 characters each and applies
    ''' the same two checks. There is no machine-name gate on this path.
    ''' </summary>
    Function CheckRegistration2(ByVal Index As Integer) As Boolean
        'this routine accesses the registry to check the serial number and key
        On Error Resume Next

        'first check for first time
        If IsFirstTime() Then
            InitializeRegistry()
        End If

        'version 2 will look in registry
        'new serial numbers dont
        Dim myRegistry As RegistryKey
        Dim myRoot As String
        Dim myValue As String
        Dim mySerialNumber As String
        Dim myKey As String
        myRoot = mvarRootKey & Index.ToString

        myRegistry = Registry.LocalMachine.OpenSubKey(myRoot, False)
        If myRegistry Is Nothing Then
            Return False
        End If

        ' Missing values come back as "", which the length test then rejects.
        mySerialNumber = myRegistry.GetValue("SerialNumber", "")
        myKey = myRegistry.GetValue("Key", "")

        If myKey.Length <> 8 Or mySerialNumber.Length <> 8 Then
            Return False
        End If

        If CheckRegistration(mySerialNumber, myKey) Then
            Return True
        End If

        Return CheckRegistrationNew(Index, mySerialNumber, myKey)

    End Function

    ''' <summary>
    ''' Common key check that ignores the product. Each of the 8 characters of serial and key
    ''' becomes a value from 0 to 15 through MapChar1ToInt. The two values are XORed, and the result
    ''' is mapped back to a letter with MapIntToChar1. The 8 letters must equal the fixed target,
    ''' ignoring case. Example for one position: serial "D" is 1 and key "M" is 3, so 1 Xor 3 = 2,
    ''' giving "P". Both strings need at least 8 characters, which the callers check.
    ''' </summary>
    Function CheckRegistration(ByVal SerialNo As String, ByVal Key As String) As Boolean
        Dim digit As Integer
        Dim myUserSerialNumber() As Integer = New Integer(7) {}
        Dim myUserChecksum() As Integer = New Integer(7) {}
        Dim i As Integer
        Dim myRKey As String = ""

        ' An empty key, and also Nothing, which VB string comparison treats as equal to "",
        ' returns False before Chars is called.
        If Key = "" Then
            Return False
        End If

        If Key Is Nothing Then
            Return False
        End If

        For i = 0 To 7
            myUserSerialNumber(i) = MapChar1ToInt(SerialNo.Chars(i))
            myUserChecksum(i) = MapChar1ToInt(Key.Chars(i))
        Next

        For i = 0 To 7
            ' XOR of two values from 0 to 15 stays within 0 to 15, so MapIntToChar1 always yields
            ' one letter and myRKey ends with exactly 8 letters.
            digit = (myUserSerialNumber(i) Xor myUserChecksum(i))
            myRKey = myRKey & MapIntToChar1(digit)
        Next
        System.Diagnostics.Debug.WriteLine(myRKey)
        If myRKey.ToUpper = "WHGJYWZB" Then
            Return True
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Per-product check: the same XOR of serial and key as CheckRegistration(String, String), but
    ''' the result must equal a target chosen by argIndex for slots 0 to 19. Any other index selects
    ''' "", which an 8-letter result can never equal, so it returns False. There is no ToUpper here,
    ''' which makes no difference because the computed letters all come from the upper-case table.
    ''' </summary>
    Function CheckRegistrationNew(ByVal argIndex As Integer, ByVal SerialNo As String, ByVal Key As String) As Boolean
        Dim digit As Integer
        Dim myUserSerialNumber() As Integer = New Integer(7) {}
        Dim myUserChecksum() As Integer = New Integer(7) {}
        Dim i As Integer
        Dim myRKey As String = ""
        Dim myKeyString As String = ""

        If Key = "" Then
            Return False
        End If

        If Key Is Nothing Then
            Return False
        End If

        For i = 0 To 7
            myUserSerialNumber(i) = MapChar1ToInt(SerialNo.Chars(i))
            myUserChecksum(i) = MapChar1ToInt(Key.Chars(i))
        Next

        For i = 0 To 7
            digit = (myUserSerialNumber(i) Xor myUserChecksum(i))
            myRKey = myRKey & MapIntToChar1(digit)
        Next

        Select Case argIndex
            Case Is = 0
                myKeyString = "BHGJYWZB"
            Case Is = 1
                myKeyString = "ZHGJYWZB"
            Case Is = 2
                myKeyString = "YHGJYWZB"
            Case Is = 3
                myKeyString = "JHGJYWZB"
            Case Is = 4
                myKeyString = "GHGJYWZB"
            Case Is = 5
                myKeyString = "HHGJYWZB"
            Case Is = 6
                myKeyString = "WHGJYWZW"
            Case Is = 7
                myKeyString = "WHGJYWZH"
            Case Is = 8
                myKeyString = "WHGJYWZG"
            Case Is = 9
                myKeyString = "WHGJYWZJ"
            Case Is = 10
                myKeyString = "WHGJYWZY"
            Case Is = 11
                myKeyString = "WHGJYWZW"
            Case Is = 12
                myKeyString = "WHGJYWZZ"
            Case Is = 13
                myKeyString = "WBGJYWZB"
            Case Is = 14
                myKeyString = "WZGJYWZB"
            Case Is = 15
                myKeyString = "WWGJYWZB"
            Case Is = 16
                myKeyString = "WYGJYWZB"
            Case Is = 17
                myKeyString = "WJGJYWZB"
            Case Is = 18
                myKeyString = "WGGJYWZB"
            Case Is = 19
                myKeyString = "WHGHYWZB"
            Case Else
                myKeyString = ""
        End Select

        If myRKey = myKeyString Then
            Return True
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Reads the volume serial of the system drive into SerialNumber. C:\ is used when it is among
    ''' the logical drives; otherwise the first drive listed is used. The trailing backslash is
    ''' removed ("C:\" becomes "C:") to match the DeviceID format of Win32_LogicalDisk in the WMI
    ''' query. The matching disk's VolumeSerialNumber is stored upper-cased. If no disk matches, the
    ''' caller's variable keeps its previous value.
    ''' </summary>
    Private Function GetHardDriveSerialNumber(ByRef SerialNumber As String) As Integer
        On Error Resume Next
        Dim myDrive As String
        Dim i As Integer
        Dim myOKToUseC As Boolean

        ' Stored in the field, replacing the previous list on every call.
        myDrives = System.IO.Directory.GetLogicalDrives()

        ' Full scan with no early exit; the flag is only ever set, so the order of drives does not
        ' matter.
        For i = 0 To myDrives.Length - 1
            If myDrives(i).ToUpper = "C:\" Then
                myOKToUseC = True
            End If
        Next

        If myOKToUseC Then
            myDrive = "C:\"
        Else
            myDrive = myDrives(0)
        End If

        ' Checks the last character; GetLogicalDrives entries are root paths that end with a
        ' backslash.
        If myDrive(myDrive.Length - 1) = "\" Then
            myDrive = myDrive.TrimEnd("\")
        End If

        Dim query As New System.Management.SelectQuery("SELECT * FROM Win32_LogicalDisk")
        Dim searcher As New System.Management.ManagementObjectSearcher(query)

        ' All logical disks are enumerated, and drive letters are distinct, so at most one
        ' DeviceID matches.
        For Each info As ManagementBaseObject In searcher.Get()
            If CStr(info("DeviceID")).ToUpper = myDrive.ToUpper Then
                SerialNumber = CStr(info("VolumeSerialNumber")).ToUpper
            End If
        Next info

        searcher = Nothing
        query = Nothing

    End Function

    ''' <summary>
    ''' Fills retSerial with 8 letters from the MapIntToChar1 table. Randomize seeds the VB
    ''' generator from the system timer. Int(16 * Rnd()) gives 0 to 15 because Rnd returns values
    ''' from 0 up to but excluding 1; for example, Rnd 0.7 gives Int(11.2) = 11, the letter "V". The
    ''' written form (15 - 0 + 1) * Rnd() + 0 is the range formula with lower bound 0 and upper
    ''' bound 15.
    ''' </summary>
    Private Function GenerateRandomSerialNumber(ByRef retSerial As String) As Integer
        Dim RandInteger As Integer
        Dim i As Integer
        Dim Digit As Integer
        Randomize()
        ' Cleared first because the caller's variable is passed ByRef and may still hold an
        ' earlier serial, as in the InitializeRegistry loop that reuses myNewSerial.
        retSerial = ""
        For i = 1 To 8
            RandInteger = Int((15 - 0 + 1) * Rnd() + 0)
            retSerial = retSerial & MapIntToChar1(RandInteger)
        Next
    End Function
    ''' <summary>
    ''' Loads an application definition from a database named after the folder and returns it as a
    ''' clsXGApplication. It returns Nothing when the database cannot be opened, lacks
    ''' tblXGApplication, has no rows or reports a version below 4, and also when any exception
    ''' occurs. Rows of tblxgapplication are option/value pairs read in two passes. The first pass
    ''' fills scalar settings, tools, sync tables and the connection; the second adds tables and
    ''' reports once the connection is known.
    ''' </summary>
    Public Function GetXGApplication(ByVal argApplicationRoot As String, ByVal argAppFolder As String) As clsXGApplication
        Dim rs As ADODB.Recordset

        Dim mvarXGOption As String
        Dim mvarXGValue As String
        Dim mvarXGAlias As String
        Dim mvarXGLayerName As String
        Dim mvarPath As String
        Dim mvarXGDB As String
        Dim mvarAppFileName As String = ""
        Dim myApp As clsXGApplication = Nothing
        Dim myAppSetting As clsXGAppSettings = Nothing
        Dim myDBPath As String = ""
        Dim myReturn As Boolean = False
        Dim myDBLink As String

        Try
            rs = Nothing
            mvarXGOption = ""
            mvarAppFileName = ""
            myDBPath = ""
            ' The database name is the folder name minus its first six characters, so folder
            ' "App01_Parcels" gives "Parcels". A folder name shorter than six characters makes
            ' Substring throw, and the Catch returns Nothing.
            myDBLink = argAppFolder.Substring(6)

            ' No separator is added between root and folder, so argApplicationRoot must end with
            ' one: "D:\apps\" plus "App01_Parcels" gives "D:\apps\App01_Parcels\Parcels.xgd".
            myDBPath = argApplicationRoot & argAppFolder & "\" & myDBLink & ".xgd"
            Dim dc As dotNetDataConnection5.clsGsConn5
            dc = New dotNetDataConnection5.clsGsConn5
            dc.Password = "<app-db-password>"
            ' Opened read-only because this method only reads; no Update is issued on the
            ' recordset.
            dc.IsReadOnly = True

            If dc.ConnectADO_Access(myDBPath) Then
                If dc.TableExists("tblXGApplication") Then
                    rs = dc.GetRecordset("select * from tblxgapplication")
                    If Not rs Is Nothing Then
                        myApp = New clsXGApplication
                        With myApp
                            ' The default "0" means a database with no VERSION row fails the
                            ' version test below and yields Nothing.
                            .Version = "0"
                            .AppDB = myDBPath
                            'read the application information
                            If Not rs.EOF Then
                                While rs.EOF = False
                                    ' A null xgoption leaves the previous row's option in
                                    ' mvarXGOption, so such a row is handled under that earlier
                                    ' option.
                                    If Not IsDBNull(rs.Fields("xgoption").Value) Then
                                        mvarXGOption = rs.Fields("xgoption").Value
                                    End If
                                    Select Case mvarXGOption.ToUpper
                                        Case Is = "LOGIN"
                                            ' Builds a connection-string suffix with xgvalue as
                                            ' user and xgalias as password; values "u1" and "p1"
                                            ' give ";uid=u1;pwd=p1;". The suffix is appended to
                                            ' DBPath after the pass.
                                            mvarPath = ";uid="
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                mvarPath = mvarPath & rs.Fields("xgvalue").Value
                                            End If
                                            mvarPath = mvarPath & ";pwd="
                                            If Not IsDBNull(rs.Fields("xgalias").Value) Then
                                                mvarPath = mvarPath & rs.Fields("xgalias").Value
                                            End If
                                            mvarPath = mvarPath & ";"
                                            .UidPwd = mvarPath
                                        Case Is = "VERSION"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .Version = rs.Fields("xgvalue").Value
                                            End If

                                        Case Is = "GSSFILE"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .GSSFile = rs.Fields("xgvalue").Value
                                            End If
                                        Case Is = "MEDIALINK"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .MediaLink = rs.Fields("xgvalue").Value
                                            End If
                                        Case Is = "XGPROTOOLS"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .XGProTools = rs.Fields("xgvalue").Value
                                            End If
                                        Case Is = "ANALYZER"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .Analyzer = rs.Fields("xgvalue").Value
                                            End If
                                        Case Is = "COPYDB"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .CopyDB = rs.Fields("xgvalue").Value
                                            End If

                                        Case Is = "EDITTOOL"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .EditTool = rs.Fields("xgvalue").Value
                                            End If
                                        Case Is = "HIGHLIGHTTOOL"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .HighlightTool = rs.Fields("xgvalue").Value
                                            End If
                                        Case Is = "IDTOOL"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .IdTool = rs.Fields("xgvalue").Value
                                            End If
                                        Case Is = "MOVETOOL"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .MoveTool = rs.Fields("xgvalue").Value
                                            End If
                                        Case Is = "MEDIAMANAGERIMPORT"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .MediaManagerImport = rs.Fields("xgvalue").Value
                                            End If
                                        Case Is = "APPLICATIONNAME"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .AppName = rs.Fields("xgvalue").Value
                                            End If
                                        ' Each TOOL, CUSTOMTOOL and SYNC row adds a new settings
                                        ' object to the application, so several rows of one kind
                                        ' produce several entries.
                                        Case Is = "TOOL"
                                            myAppSetting = .AddTool()
                                            myAppSetting.XGOption = mvarXGOption
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                myAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xgalias").Value) Then
                                                myAppSetting.XGAlias = rs.Fields("xgalias").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xglayername").Value) Then
                                                myAppSetting.XGLayer = rs.Fields("xglayername").Value
                                            End If
                                            myAppSetting.TableTool = rs.Fields("tools").Value
                                            myAppSetting.AppID = rs.Fields("id").Value

                                        Case Is = "CUSTOMTOOL"
                                            myAppSetting = .AddCustomTool()
                                            myAppSetting.XGOption = mvarXGOption
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                myAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xgalias").Value) Then
                                                myAppSetting.XGAlias = rs.Fields("xgalias").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xglayername").Value) Then
                                                myAppSetting.XGLayer = rs.Fields("xglayername").Value
                                            End If
                                            myAppSetting.AppID = rs.Fields("id").Value
                                        Case Is = "SYNC"
                                            myAppSetting = .AddSyncTable()
                                            myAppSetting.XGOption = mvarXGOption
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                myAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xgalias").Value) Then
                                                myAppSetting.XGAlias = rs.Fields("xgalias").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xglayername").Value) Then
                                                myAppSetting.XGLayer = rs.Fields("xglayername").Value
                                            End If

                                            myAppSetting.AppID = rs.Fields("id").Value
                                        Case Is = "CONNECT"
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                .Connection = rs.Fields("xgvalue").Value
                                                ' "ME" in any case means the data lives in the
                                                ' application database itself; any other value,
                                                ' upper-cased, is taken as the data path.
                                                Select Case .Connection.ToUpper
                                                    Case Is = "ME"
                                                        .DBPath = myDBPath

                                                    Case Else
                                                        .DBPath = .Connection.ToUpper
                                                End Select
                                            End If
                                    End Select
                                    rs.MoveNext()
                                End While
                                ' Appended only after the whole pass, so LOGIN and CONNECT rows
                                ' may appear in any order in the table.
                                .DBPath = .DBPath & .UidPwd
                                .DBPath = .DBPath.Trim

                                ' Rewinds for the second pass; only TABLE and REPORT rows are
                                ' handled there, and all other options fall into Case Else.
                                rs.MoveFirst()
                                'loop through and find the tables
                                While rs.EOF = False
                                    If Not IsDBNull(rs.Fields("xgoption").Value) Then
                                        mvarXGOption = rs.Fields("xgoption").Value
                                    End If
                                    Select Case mvarXGOption.ToUpper
                                        Case Is = "TABLE"

                                            ' Each TABLE row becomes one table entry carrying its
                                            ' forms, permissions, view, tools and optional icon
                                            ' and search string.
                                            myAppSetting = .AddTable
                                            myAppSetting.XGOption = mvarXGOption
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                myAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            End If
                                            myAppSetting.AppID = rs.Fields("id").Value
                                            If Not IsDBNull(rs.Fields("xgtype").Value) Then
                                                myAppSetting.XGType = rs.Fields("xgtype").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xgalias").Value) Then
                                                myAppSetting.XGAlias = rs.Fields("xgalias").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xglayername").Value) Then
                                                myAppSetting.XGLayer = rs.Fields("xglayername").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("addfield").Value) Then
                                                myAppSetting.AddField = rs.Fields("addfield").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("addfieldvalue").Value) Then
                                                myAppSetting.AddFieldValue = rs.Fields("addfieldvalue").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("addform").Value) Then
                                                myAppSetting.AddForm = rs.Fields("addform").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("editform").Value) Then
                                                myAppSetting.EditForm = rs.Fields("editform").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("allowadd").Value) Then
                                                myAppSetting.AllowAdd = rs.Fields("allowadd").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("view").Value) Then
                                                myAppSetting.TableView = rs.Fields("view").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("tools").Value) Then
                                                myAppSetting.TableTool = rs.Fields("tools").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("esridataset").Value) Then
                                                myAppSetting.ESRIDataSet = rs.Fields("esridataset").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("allowdelete").Value) Then
                                                myAppSetting.AllowDelete = rs.Fields("allowdelete").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("allowupdate").Value) Then
                                                myAppSetting.AllowUpdate = rs.Fields("allowupdate").Value
                                            End If
                                            ' icon and searchstring are optional columns, tested
                                            ' with FieldExists so databases without them still
                                            ' load.
                                            If dc.FieldExists(rs, "icon") Then
                                                If Not IsDBNull(rs.Fields("icon").Value) Then
                                                    myAppSetting.Icon = rs.Fields("icon").Value
                                                End If
                                            End If
                                            If dc.FieldExists(rs, "searchstring") Then
                                                If Not IsDBNull(rs.Fields("searchstring").Value) Then
                                                    myAppSetting.SearchString = rs.Fields("searchstring").Value
                                                End If
                                            End If
                                            If .Connection = "ME" Then
                                                mvarXGDB = myDBPath
                                            Else
                                                mvarXGDB = .Connection
                                            End If

                                        Case Is = "REPORT"
                                            myAppSetting = .AddReport()
                                            myAppSetting.XGOption = mvarXGOption
                                            If Not IsDBNull(rs.Fields("xgvalue").Value) Then
                                                myAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xgalias").Value) Then
                                                myAppSetting.XGAlias = rs.Fields("xgalias").Value
                                            End If
                                            If Not IsDBNull(rs.Fields("xglayername").Value) Then
                                                myAppSetting.XGLayer = rs.Fields("xglayername").Value
                                            End If
                                            myAppSetting.AppID = rs.Fields("id").Value
                                        Case Else
                                    End Select
                                    rs.MoveNext()
                                End While
                                ' Set only when the table had at least one row; an empty table
                                ' leaves it False.
                                myReturn = True
                            End If
                            ' Val reads the leading number of the version text, so "3.9" gives 3.9
                            ' and is rejected while "4" and "4.2" pass. Text without a leading
                            ' number gives 0 and is rejected.
                            If Val(.Version) < 4 Then
                                myReturn = False
                            End If
                        End With
                    End If
                    ' Rejected definitions are dropped here, so callers see either Nothing or an
                    ' application of version 4 or later.
                    If Not myReturn Then
                        myApp = Nothing
                    End If
                    rs = Nothing
                    dc.CloseConnection()
                    dc = Nothing
                Else
                    dc.CloseConnection()
                    dc = Nothing
                    Return myApp
                End If
            Else
                Return myApp
            End If

            dc = Nothing

            ' Forces a collection after the recordset and connection references have been
            ' released.
            GC.Collect()

            Return myApp
        Catch ex As Exception
            ' Any exception gives Nothing instead of a partially filled application.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Maps the 16 key letters to 0 to 15, with MapIntToChar1 as its exact inverse. Any character
    ''' that matches no case reaches the end without a Return and gives the Integer default 0, the
    ''' same value as "U".
    ''' </summary>
    Private Function MapChar1ToInt(ByVal argChar As String) As Integer
        Select Case argChar
            Case Is = "U"
                Return 0
            Case Is = "D"
                Return 1
            Case Is = "P"
                Return 2
            Case Is = "M"
                Return 3
            Case Is = "H"
                Return 4
            Case Is = "G"
                Return 5
            Case Is = "B"
                Return 6
            Case Is = "F"
                Return 7
            Case Is = "Y"
                Return 8
            Case Is = "W"
                Return 9
            Case Is = "K"
                Return 10
            Case Is = "V"
                Return 11
            Case Is = "X"
                Return 12
            Case Is = "Z"
                Return 13
            Case Is = "J"
                Return 14
            Case Is = "Q"
                Return 15
            Case Else
        End Select
    End Function

    ''' <summary>
    ''' Inverse of MapChar1ToInt for 0 to 15; any other number returns "", which adds nothing to the
    ''' string being built.
    ''' </summary>
    Private Function MapIntToChar1(ByVal argInt As Integer) As String
        Select Case argInt
            Case Is = 0
                Return "U"
            Case Is = 1
                Return "D"
            Case Is = 2
                Return "P"
            Case Is = 3
                Return "M"
            Case Is = 4
                Return "H"
            Case Is = 5
                Return "G"
            Case Is = 6
                Return "B"
            Case Is = 7
                Return "F"
            Case Is = 8
                Return "Y"
            Case Is = 9
                Return "W"
            Case Is = 10
                Return "K"
            Case Is = 11
                Return "V"
            Case Is = 12
                Return "X"
            Case Is = 13
                Return "Z"
            Case Is = 14
                Return "J"
            Case Is = 15
                Return "Q"
            Case Else
                Return ""
        End Select
    End Function

End Class
End Namespace
