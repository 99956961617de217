' Error-tracking helper that records the number, source and description of an error, can show them
' in a message box, and appends lines to error.log in the executing assembly's folder. Raise fills
' the fields, Clear resets them and the VB Err object, and LogErr builds its line from the stored
' source plus Err's current description.
Imports System.IO
Imports System.Reflection


Public Class clsdnErr


    Public Property Design() As Boolean
        Get
            Design = mvarDesign
        End Get
        Set(ByVal Value As Boolean)
            mvarDesign = Value
        End Set
    End Property
    Public ReadOnly Property LastError() As Integer
        Get
            LastError = mvarLastErr
        End Get
    End Property

    Public ReadOnly Property Source() As String
        Get
            Source = mvarSource
        End Get
    End Property

    Public ReadOnly Property Number() As Integer
        Get
            ' Falls back to the global Err.Number while no number is stored, for example after
            ' Clear sets it to 0.
            Number = If(mvarNumber <> 0, mvarNumber, Err.Number)
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Description = mvarDescription
        End Get
    End Property
    ''' <summary>
    ''' Mode 0 titles the box with the stored Source and mode 1 with intNumber; any other mode shows
    ''' nothing.
    ''' </summary>
    Private Sub RaiseError(ByVal intDisplay As Integer, ByVal intNumber As Integer)
        'just return immediately if not in Design mode
        If mvarDesign = False Then Exit Sub
        Select Case intDisplay
            Case 0
                MsgBox(Description, MsgBoxStyle.Critical, Source)
            Case 1
                MsgBox(Description, MsgBoxStyle.Critical, intNumber)
        End Select
    End Sub

    Public Sub Raise(ByVal argNumber As Integer, ByVal argSource As String, ByVal argDescription As String)
        ' Resume Next lets Err.Raise fill the Err object without throwing, so the fields below
        ' still get assigned.
        On Error Resume Next
        Err.Raise(argNumber, argSource, argDescription)
        mvarLastErr = argNumber
        mvarNumber = argNumber
        mvarSource = argSource
        mvarDescription = argDescription
    End Sub



    Public Sub Clear()
        Err.Clear()
        mvarLastErr = 0
        mvarSource = ""
        mvarDescription = ""
        mvarNumber = 0
    End Sub

    Private mvarNumber As Integer
    Private mvarSource, mvarDescription As String
    Private mvarLastErr As Integer
    Private mvarDesign As Boolean
    Public Sub New()
        MyBase.New()
    End Sub
    Public Function LogErr(ByVal argNumber As Integer, ByVal argProgID As String, Optional ByVal intMsg As Integer = 0) As Integer
        Dim lng As Integer
        Dim strMsg As String
        Dim mystream As FileStream

        ' Example: ProgID "App", source "Exp" and number 5 give "App|Exp <date>:<time> Number = 5"
        ' followed by Err's description.
        strMsg = argProgID & "|" & mvarSource & " " & DateString & ":" & TimeString & " Number = " & argNumber
        strMsg = strMsg & " " & Err.Description


        mystream = File.Open(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\error.log", FileMode.Append)
        AddText(mystream, strMsg)
        mystream.Close()

        Return lng
    End Function
    'Save this in case of error
    Public Sub SetLastError(ByVal argNumber As Integer)
        mvarLastErr = argNumber
    End Sub


    Private Sub AddText(ByVal fs As FileStream, ByVal value As String)
        Dim info As Byte()
        value += vbCrLf
        ' GetBytes emits no byte-order mark even with True, so each appended line is plain UTF-8
        ' ending in CRLF.
        info = New System.Text.UTF8Encoding(True).GetBytes(value)
        fs.Write(info, 0, info.Length)
    End Sub

End Class
