''' <summary>
''' Cleans a free-text street address and splits it into an optional leading house number, an
''' optional prefix directional, a street name and an optional street type. StandardizeAddress does
''' all the work and stores its results in fields that AddNum, StandardAddress and StandardType then
''' expose, so those properties reflect only the latest call. The directional and street-type checks
''' compare words against the lists assigned through PrefixList and SuffixList, so both must be set
''' before standardizing input with two or more words after the number. The standard form joins its
''' parts with "|".
''' </summary>
Friend Class clsXGStandardize

    '==============================================================================
    'Description        : Standardize address string.
    '==============================================================================
    Private m_SearchString As String
    ''' <summary>
    ''' Holds -1 when the cleaned input does not start with a number; reset on every call.
    ''' </summary>
    Private m_AddNum As Integer
    ''' <summary>
    ''' Stays empty when a form whose first remaining word is numeric is dropped.
    ''' </summary>
    Private m_StandardAddress As String
    Private m_StandardType As Integer
    Private m_PrefixList As clsGSStrings
    Private m_SuffixList As clsGSStrings

    Private Const MODULE_NAME As String = "clsXGStandardize."
  
    Friend Property PrefixList() As clsGSStrings
        Get
        End Get
        Set(ByVal Value As clsGSStrings)
            m_PrefixList = Value
        End Set
    End Property

    Friend Property SuffixList() As clsGSStrings
        Get
        End Get
        Set(ByVal Value As clsGSStrings)
            m_SuffixList = Value
        End Set
    End Property
 
    Friend ReadOnly Property AddNum() As Integer
        Get
            AddNum = m_AddNum
        End Get
    End Property
    
    'StandardType of 0 means streetname as specified in SearchString.  1 means prefix directional.
    '2 means a prefix directional followed by a street type.
    '4 means a street type without a prefix directional.
    Friend ReadOnly Property StandardType() As Integer
        Get
            StandardType = m_StandardType
        End Get
    End Property

    Friend ReadOnly Property StandardAddress() As String
        Get
            StandardAddress = m_StandardAddress
        End Get
    End Property

    ''' <summary>
    ''' Returns the cleaned text minus the house number, while the pipe-joined form goes to
    ''' StandardAddress. Example: "123 N. Main St" becomes "123 N MAIN ST", AddNum is 123 and the
    ''' words are N, MAIN and ST. If N is a listed prefix and ST a listed suffix, the standard form
    ''' is "N|MAIN|ST" with type 2, and the return value is "N MAIN ST".
    ''' </summary>
    Friend Function StandardizeAddress(ByVal argSearchString As String) As String

        Dim lTemp As String
        ' Remove all periods, colons and apostrophes from search address.
        lTemp = UCase(Trim(argSearchString))
        ' Periods are removed before the numeric test, so "12.5 OAK" is read as house number 125.
        lTemp = lTemp.Replace(".", "")
        lTemp = lTemp.Replace(":", "")
        lTemp = lTemp.Replace("'", "")
        m_SearchString = lTemp

        ' Remove Address number if any from the address and set it
        Dim lComponents As String()
        ' Splitting on a single space means runs of spaces give empty words, and these count
        ' toward the word total used by the Select below.
        lComponents = m_SearchString.Split(" ")
        m_AddNum = -1

        If IsNumeric(lComponents(0)) Then
            ' A number too large for an Integer raises an overflow error out of this method, which
            ' has no error handler.
            m_AddNum = CInt(lComponents(0))
            lTemp = ""
            For i As Integer = 1 To lComponents.Length - 1
                lTemp = lTemp & lComponents(i) & " "
            Next
            lTemp = lTemp.Trim
            ' Re-splitting the rejoined remainder leaves the number out of the word count. If the
            ' input was only a number, lTemp is "" and the split gives one empty word, so Case 0
            ' stores an empty standard address.
            lComponents = lTemp.Split(" ")
        End If

        m_StandardAddress = ""
        m_StandardType = 0

        ' This routine sets the standard address to a string in the form like "S|MAIN" where
        ' "S" is the prefix direction and "MAIN" is the
        ' street name in upper case.
        Select Case lComponents.Length - 1

            Case 0 ' Looks like streetname only 
                StandardizeAddress = lTemp
                m_StandardAddress = lTemp
                m_StandardType = 0

            Case 1 ' May be (prefix + street name)  OR (street name + street type)  OR (Street name + street name)

                ' In this branch StandardAddress and StandardType are not assigned and keep the
                ' empty values set before the Select.
                If IsNumeric(lComponents(0)) Then 'Drop invalid form
                Else
                    ' A leading directional is checked before a trailing street type, so "N ST" is
                    ' stored as "N|ST" with type 1 and ST is treated as the name.
                    If IsValidPredir(lComponents(0)) Then ' Prefix + streetname
                        StandardizeAddress = lTemp
                        m_StandardAddress = lComponents(0) & "|" & lComponents(1)
                        m_StandardType = 1
                    Else
                        If IsValidStrType(lComponents(1)) Then ' Streetname + streettype
                            StandardizeAddress = lTemp
                            m_StandardAddress = lComponents(0) & "|" & lComponents(1)
                            m_StandardType = 4
                        Else
                            StandardizeAddress = lTemp
                            m_StandardAddress = lTemp
                            m_StandardType = 0
                        End If
                    End If
                End If
            Case 2 ' May be prefix + street name+ street type or street name+street name+ street type
                If IsNumeric(lComponents(0)) Then 'Drop invalid form
                Else
                    ' With three words, the non-directional words stay joined by spaces, so the
                    ' pipes mark only the directional and street-type boundaries.
                    If IsValidPredir(lComponents(0)) Then ' Prefix + street name
                        If IsValidStrType(lComponents(2)) Then
                            StandardizeAddress = lTemp
                            m_StandardAddress = lComponents(0) & "|" & lComponents(1) & "|" & lComponents(2)
                            m_StandardType = 2
                        Else
                            StandardizeAddress = lTemp
                            m_StandardAddress = lComponents(0) & "|" & lComponents(1) & " " & lComponents(2)
                            m_StandardType = 1
                        End If
                    Else
                        If IsValidStrType(lComponents(2)) Then
                            StandardizeAddress = lTemp
                            m_StandardAddress = lComponents(0) & " " & lComponents(1) & "|" & lComponents(2)
                            m_StandardType = 4
                        Else
                            StandardizeAddress = lTemp
                            m_StandardAddress = lComponents(0) & " " & lComponents(1) & " " & lComponents(2)
                            m_StandardType = 0
                        End If
                    End If
                End If
            Case 3

                ' Example: "123 5 MILE RD" leaves 5, MILE, RD; the numeric first word drops the
                ' form, so the standard address is empty and the type is 0.
                If IsNumeric(lComponents(0)) Then 'Drop invalid form
                Else
                    If IsValidPredir(lComponents(0)) Then

                        If IsValidStrType(lComponents(3)) Then
                            StandardizeAddress = lTemp
                            ' Example: "N OLD MILL RD" becomes "N|OLD MILL|RD".
                            m_StandardAddress = lComponents(0) & "|" & lComponents(1) & " " & lComponents(2) & "|" & lComponents(3)
                            m_StandardType = 2
                        Else
                            StandardizeAddress = lTemp
                            m_StandardAddress = lComponents(0) & "|" & lComponents(1) & " " & lComponents(2) & " " & lComponents(3)
                            m_StandardType = 1
                        End If
                    Else
                        If IsValidStrType(lComponents(3)) Then
                            StandardizeAddress = lTemp
                            m_StandardAddress = lComponents(0) & " " & lComponents(1) & " " & lComponents(2) & "|" & lComponents(3)
                            m_StandardType = 4
                        Else
                            StandardizeAddress = lTemp
                            m_StandardAddress = lComponents(0) & " " & lComponents(1) & " " & lComponents(2) & " " & lComponents(3)
                            m_StandardType = 0
                        End If
                    End If
                End If

            Case Else
                StandardizeAddress = lTemp
                m_StandardAddress = lTemp
                m_StandardType = 0
        End Select

        ' Overwrites the value set in each branch, so the returned text is the cleaned,
        ' number-free string in every case, including dropped forms.
        StandardizeAddress = lTemp
    End Function

    ''' <summary>
    ''' Case-insensitive exact match against each prefix entry, returning False when none match.
    ''' When gvarErr.Design is False, an error such as an unset list is logged, recorded as the last
    ''' error, and the function returns False; otherwise the error propagates.
    ''' </summary>
    Private Function IsValidPredir(ByVal argString As String) As Boolean

        If Not gvarErr.Design Then On Error GoTo ErrHandler
        gvarErr.Clear()

        For iPtr As Integer = 0 To m_PrefixList.ListCnt - 1
            If UCase(argString) = UCase(m_PrefixList.GetValue(iPtr)) Then
                Return True
            End If
        Next
        Exit Function

ErrHandler:
        With gvarErr
            .LogErr(.Number, "clsXGStandardize.Error_in_IsValidPredir", 0)
            .SetLastError(.Number)
        End With

    End Function

    ''' <summary>
    ''' Same matching and error behavior as IsValidPredir, applied to the suffix list.
    ''' </summary>
    Private Function IsValidStrType(ByVal argString As String) As Boolean

        If Not gvarErr.Design Then On Error GoTo ErrHandler
        gvarErr.Clear()

        For iPtr As Integer = 0 To m_SuffixList.ListCnt - 1
            If UCase(argString) = UCase(m_SuffixList.GetValue(iPtr)) Then
                Return True
            End If
        Next
        Exit Function

ErrHandler:
        With gvarErr
            .LogErr(.Number, "clsXGStandardize.Error_in_IsValidStrType", 0)
            .SetLastError(.Number)
        End With

    End Function

End Class
