' Records a first-run date in the local-machine registry and reads it back, with each date part
' stored as letters rather than digits. SetTrialDateKey encodes today's month, day and two-digit
' year through MapIntToChar1 and writes them only when the 99 subkey does not yet exist, so the
' first stored date stays in place. GetTrialDate reverses the encoding through MapChar1ToInt into
' an m/d/yyyy string. IsTrialValid calls the writer before the reader, so on a first run the date
' it parses is today's.
Imports Microsoft.Win32

Friend Class clsCheckforTrial

    Private Const mvarRootKey As String = "Software\IxtaVik\XGPublisher\"

    Friend Sub SetTrialDateKey()
        Dim key As RegistryKey
        Dim strValue As String

        ' Each part is mapped separately. For example, 5 March 2024 gives M-G-YU (3→M, 5→G,
        ' 24→YU). Years after 2031 give an empty year part, because MapIntToChar1 has no code
        ' above 31.
        strValue = MapIntToChar1(Now.Month) & "-"
        strValue = strValue & MapIntToChar1(Now.Day) & "-"
        strValue = strValue & MapIntToChar1(Now.Year - 2000)

        Dim subStr As String

        subStr = mvarRootKey & "99"

        ' The key is opened read-only only to test whether it exists. An existing key is left
        ' untouched, so a stored date is not overwritten.
        key = Registry.LocalMachine.OpenSubKey(subStr, False)

        If key Is Nothing Then

            ' CreateSubKey also creates any missing parent keys, and it opens the key instead when
            ' it already exists.
            key = Registry.LocalMachine.CreateSubKey(mvarRootKey)

            subStr = "Software\IxtaVik\XGPublisher\99"

            ' Create desired registry key in HKLM.
            key = Registry.LocalMachine.CreateSubKey(subStr)

            key = Registry.LocalMachine.OpenSubKey(subStr, True)

            key.SetValue("Protected", strValue)

            key.Close()

        End If

    End Sub
    Friend Function GetTrialDate() As String
        Dim key As RegistryKey
        Dim strArray As String()
        Dim theDate As String
        Dim oldDate As String

        Dim subStr As String

        subStr = "Software\IxtaVik\XGPublisher\99"

        key = Registry.LocalMachine.OpenSubKey(subStr, False)
        If key Is Nothing Then
            Return ""
        End If


        ' Registry value names are not case-sensitive, so this reads the "Protected" value that
        ' SetTrialDateKey wrote.
        oldDate = CStr(key.GetValue("protected"))
        key.Close()


        ' For example, "M-G-YU" splits into three parts, which MapChar1ToInt turns into 3, 5 and
        ' 24. After the year is offset by 2000, the result is 3/5/2024.
        strArray = oldDate.Split("-"c)

        If strArray.Length > 0 Then
            theDate = MapChar1ToInt(strArray(0)) & "/" & MapChar1ToInt(strArray(1)) & "/" & Format((2000 + Val(MapChar1ToInt(strArray(2)))), "")
            Return theDate
        Else
            Return ""
        End If


    End Function

    ''' <summary>
    ''' Restores the application's user settings to their defaults and saves them. It does not touch
    ''' the registry key, and it reports True in every case.
    ''' </summary>
    Friend Function ResetTrial() As Boolean

        Dim mysettings As New My.MySettings
        mysettings.Reload()
        mysettings.Reset()
        mysettings.Save()

        Return True
    End Function


    ''' <summary>
    ''' Writes the first-run key if needed and then parses the stored date into oldDate.
    ''' </summary>
    Friend Function IsTrialValid(ByRef retDay As Integer) As Boolean
        Dim oldDate As Date
        Dim newDate As Date
        Dim i As Integer

        Dim mysettings As New My.MySettings
        mysettings.Reload()

        newDate = Now

        i = CInt(Val(GetSetting("GeoSyncXG", "Startup", "GXG", "")))

        ' If never been trial, set the same date
        SetTrialDateKey()

        ' When the key is missing, or the stored text does not decode to a valid date, the fixed
        ' fallback date is used instead.
        If IsDate(GetTrialDate) Then
            oldDate = CDate(GetTrialDate())
        Else
            oldDate = CDate("1/1/2001")
        End If

    End Function


    ''' <summary>
    ''' Inverse of MapIntToChar1 for the codes of 0–31. Any other text falls out of the Select and
    ''' yields the Integer default of 0.
    ''' </summary>
    Private Function MapChar1ToInt(ByVal argChar As String) As Integer
        Select Case argChar

            Case "U"
                Return 0
            Case "D"
                Return 1
            Case "P"
                Return 2
            Case "M"
                Return 3
            Case "H"
                Return 4
            Case "G"
                Return 5
            Case "B"
                Return 6
            Case "F"
                Return 7
            Case "Y"
                Return 8
            Case "W"
                Return 9
            Case "K"
                Return 10
            Case "V"
                Return 11
            Case "X"
                Return 12
            Case "Z"
                Return 13
            Case "J"
                Return 14
            Case "Q"
                Return 15

            Case "UU"
                Return 16
            Case "DU"
                Return 17
            Case "PU"
                Return 18
            Case "MU"
                Return 19
            Case "HU"
                Return 20
            Case "GU"
                Return 21
            Case "BU"
                Return 22
            Case "FU"
                Return 23
            Case "YU"
                Return 24
            Case "WU"
                Return 25
            Case "KU"
                Return 26
            Case "VU"
                Return 27
            Case "XU"
                Return 28
            Case "ZU"
                Return 29
            Case "JU"
                Return 30
            Case "QU"
                Return 31

        End Select
    End Function

    ''' <summary>
    ''' Maps 0–15 to single letters, and 16–31 to the same letter followed by U, so each value up to
    ''' 31 has its own code. Any other value returns an empty string.
    ''' </summary>
    Private Function MapIntToChar1(ByVal argInt As Integer) As String
        Select Case argInt
            Case 0
                Return "U"
            Case 1
                Return "D"
            Case 2
                Return "P"
            Case 3
                Return "M"
            Case 4
                Return "H"
            Case 5
                Return "G"
            Case 6
                Return "B"
            Case 7
                Return "F"
            Case 8
                Return "Y"
            Case 9
                Return "W"
            Case 10
                Return "K"
            Case 11
                Return "V"
            Case 12
                Return "X"
            Case 13
                Return "Z"
            Case 14
                Return "J"
            Case 15
                Return "Q"
            Case 16
                Return "UU"
            Case 17
                Return "DU"
            Case 18
                Return "PU"
            Case 19
                Return "MU"
            Case 20
                Return "HU"
            Case 21
                Return "GU"
            Case 22
                Return "BU"
            Case 23
                Return "FU"
            Case 24
                Return "YU"
            Case 25
                Return "WU"
            Case 26
                Return "KU"
            Case 27
                Return "VU"
            Case 28
                Return "XU"
            Case 29
                Return "ZU"
            Case 30
                Return "JU"
            Case 31
                Return "QU"
            Case Else
                Return ""
        End Select
    End Function

End Class
