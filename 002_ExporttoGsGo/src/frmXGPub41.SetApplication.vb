' Binds the form to a host ArcGIS application by storing the application and its document, running
' FindMXDFile and choosing the settings object. It then shares those settings through a global and
' refreshes layers from the document's focus map.
Imports System.Data.SQLite
Imports System.ComponentModel.ByteConverter
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.Geometry
Imports ADODB
Imports IxtaVik.Shared5
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Controls

Partial Friend Class frmXGPub41

    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    Friend Function SetApplication(ByVal argApp As ESRI.ArcGIS.Framework.IApplication, Optional ByVal argSettings As clsXGSettings = Nothing)
        ' Any exception ends setup at the failing step. Later steps are skipped; the default
        ' cursor is restored and the error is shown.
        Try
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            Me.Text = Me.Text

            m_application = argApp
            m_MxDoc = m_application.Document
            FindMXDFile()
            ' With no settings passed, a fresh clsXGSettings is used; otherwise the caller's
            ' instance is kept.
            If argSettings Is Nothing Then
                m_Settings = New clsXGSettings
            Else
                m_Settings = argSettings
            End If
            ' The global is set before the layer refresh below runs.
            g_XGSettings = m_Settings
            ' This step depends on m_MxDoc having been assigned above.
            RefreshXGLayerswithMedia(m_MxDoc.FocusMap)
            Me.Cursor = Windows.Forms.Cursors.Default
        Catch ex As System.Exception
            Me.Cursor = Windows.Forms.Cursors.Default
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "GeoSync XG Publisher")
        End Try
    End Function


End Class
