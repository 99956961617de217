' Keeps a single shared instance of the add-in entry point and collects every hook object the host
' passes in. Other code uses it to look up the host application by interface type. The first
' Initialize call makes its own instance the shared manager and returns True. Later calls add
' their hook to that manager's list and return False. GetHook and GetThis read this shared state,
' and they return Nothing before initialization or after Shutdown clears it.
Namespace My.Internal
	<ESRI.ArcGIS.Desktop.AddIns.StartupObjectAttribute()> _
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Class AddInStartupObject
		Inherits ESRI.ArcGIS.Desktop.AddIns.AddInEntryPoint

#Region "Add-in Hook Management"
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Protected Overrides Function Initialize(ByVal hook As Object) As Boolean
			If _sAddInHostManager Is Nothing Then
				_sAddInHostManager = Me
                m_addinHooks = New System.Collections.Generic.List(Of Object)()
                m_addinHooks.Add(hook)
                Return True
            Else
                ' A hook that is passed twice is stored only once, so the list never holds
                ' duplicates.
                If (Not _sAddInHostManager.m_addinHooks.Contains(hook)) Then
                    _sAddInHostManager.m_addinHooks.Add(hook)
                End If
                Return False
            End If
        End Function

		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Protected Overrides Sub Shutdown()
				' Once these are cleared, GetHook and GetThis return Nothing until Initialize runs
				' again.
				_sAddInHostManager = Nothing
                m_addinHooks = Nothing
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Function GetHook(Of T As Class)() As T
            If _sAddInHostManager IsNot Nothing Then
                For Each o As Object In _sAddInHostManager.m_addinHooks
                    ' The list is scanned in insertion order and the first match wins. If one hook
                    ' implements several interfaces, it satisfies a request for any of them.
                    If TypeOf o Is T Then
                        Return CType(o, T)
                    End If
                Next
            End If

            Return Nothing
        End Function

		' Critical variables for add-in management
		Dim m_addinHooks As Generic.List(Of Object)
		Private Shared _sAddInHostManager As AddInStartupObject

		Public Shared Function GetThis() As AddInStartupObject
			Return _sAddInHostManager
		End Function
#End Region

        End Class
End Namespace
