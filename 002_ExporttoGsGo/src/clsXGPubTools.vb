' Helper routines for an ArcMap extension that publish the document to a PMF file through the
' Publisher extension, find layers and fields by case-insensitive name, and fill combo boxes with
' layer and field names. While PublishMap runs, a Windows Forms timer raises ProgressPercent on
' every tick so a listener can animate progress. PublishMap then raises a final zero-percent,
' hidden event whether it succeeds or fails. The other routines first clear gvarErr. Unless
' gvarErr.Design is set, they send runtime errors to a handler that logs them with the MODULE_NAME
' prefix and leaves the default return value (Nothing or False).
Imports ESRI.ArcGIS.PublisherUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.Windows.Forms


Class clsXGPubTools
  ''' <summary>
  ''' Prefix for the routine names passed to gvarErr.LogErr, giving for example
  ''' "clsXGPubTools.Error_in_GetFeatureLayers".
  ''' </summary>
  Const MODULE_NAME As String = "clsXGPubTools."
  ''' <summary>
  ''' Drives the progress animation, and its Tag holds the last percentage raised. It is declared
  ''' WithEvents so m_Timer_Tick can handle Tick, and as a Windows Forms timer it ticks on the UI
  ''' thread's message loop.
  ''' </summary>
  Private WithEvents m_Timer As New Timer
  Private mobjApp As IApplication
  Private mobjDoc As IMxDocument
  Private m_Map As IMap
  ''' <summary>
  ''' Raised with (percent, True) on each timer tick and with (0, False) when publishing ends, so
  ''' listeners can show and then hide a progress indicator.
  ''' </summary>
  Friend Event ProgressPercent(ByVal argPct As Integer, ByVal argVisible As Boolean)
  ''' <summary>
  ''' Lets callers run or pause the ticks outside PublishMap. Enabling does not reset Tag, so
  ''' counting resumes from the last value.
  ''' </summary>
  Friend Sub StartTimer(ByVal argStart As Boolean)
    m_Timer.Enabled = argStart
  End Sub

  ''' <summary>
  ''' Returns True whenever no exception occurs, even when the Publisher extension is not loaded and
  ''' nothing is published, and returns False on any exception. argIsGold takes precedence over
  ''' argAuthenticate when choosing the PMF password.
  ''' </summary>
  Friend Function PublishMap(ByVal argPMF As String, ByVal argApp As IApplication, ByVal argIsGold As Boolean, ByVal argAuthenticate As Boolean, ByVal argGoldGuid As String) As Boolean
    Try
      Dim objUID As UID = New UID
      Dim objExtension As IExtension
      Dim objExtensionManager As IExtensionManager
      Dim objPMF As IPMF
      ' Ticks every 10 ms, started before the extension lookup so progress events can flow during
      ' the whole publish.
      m_Timer.Interval = 10
      m_Timer.Enabled = True
      ' Implicit interface cast that queries the application object for IExtensionManager.
      objExtensionManager = argApp
      'the Publisher Publisher extension CLSID {8AEE0DE1-535C-4788-95C8-1659444D4C02}
      objUID.Value = "{8AEE0DE1-535C-4788-95C8-1659444D4C02}"
      objExtension = objExtensionManager.FindExtension(objUID)
      If Not objExtension Is Nothing Then
        ' The found extension is used through its IPMF interface for both settings and publishing.
        objPMF = objExtension
        ' These two settings are applied in every publish mode, before the password is chosen.
        objPMF.PMFSettings.SetProperty("InternalObjectAccess", True)
        objPMF.PMFSettings.SetProperty("OpenOnlyinArcReader", False)
        If argIsGold Then
          ' Gold output is protected with the caller-supplied GUID string as its password.
          objPMF.PMFSettings.SetProperty("Password", argGoldGuid)
          objPMF.PMFPublish(argPMF)
        ElseIf argAuthenticate Then
          ' Authenticated output uses one fixed, hard-coded password string.
          objPMF.PMFSettings.SetProperty("Password", "YOUR_PMF_PASSWORD")
          objPMF.PMFPublish(argPMF)
        Else
          ' The plain case publishes with an empty password.
          objPMF.PMFSettings.SetProperty("Password", "")
          objPMF.PMFPublish(argPMF)
        End If
      End If
      ' Stops ticking and hides progress on success. The Catch block repeats both steps so the
      ' indicator is also cleared on failure.
      m_Timer.Enabled = False
      RaiseEvent ProgressPercent(0, False)
      Return True
    Catch ex As Exception
      m_Timer.Enabled = False
      RaiseEvent ProgressPercent(0, False)
      Return False
    End Try

  End Function
  ''' <summary>
  ''' Returns the map's layers filtered by this UID, recursing into group layers (True). On an error
  ''' outside design mode it logs the error and returns Nothing.
  ''' </summary>
  Friend Function GetFeatureLayers(ByVal argMap As ESRI.ArcGIS.Carto.IMap) As ESRI.ArcGIS.Carto.IEnumLayer
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    'create a UID
    Dim objUID As UID = New UID
    objUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
    'get a collection of layers in the Map
    Return argMap.Layers(objUID, True)
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetFeatureLayers", 0)
      .SetLastError(.Number)
    End With
  End Function
  ''' <summary>
  ''' Walks every layer, including those inside group layers, and keeps the last feature layer whose
  ''' name matches case-insensitively. With duplicate names, the one enumerated later wins, and
  ''' Nothing is returned if no layer matches.
  ''' </summary>
  Friend Function GetILayerbyName(ByVal argMap As IMap, ByVal argName As String) As ESRI.ArcGIS.Carto.ILayer
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pLayer As ILayer
    Dim pEnumLayer As IEnumLayer = Nothing
    Dim pFoundLayer As ILayer = Nothing
    pLayer = Nothing
    'create a UID
    Dim objUID As UID = New UID
    objUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
    'get a collection of layers in the Map
    pEnumLayer = argMap.Layers(Nothing, True)
    pEnumLayer.Reset()
    pLayer = pEnumLayer.Next()

    While Not pLayer Is Nothing
      If TypeOf pLayer Is IFeatureLayer Then
        If UCase(pLayer.Name) = UCase(argName) Then
          pFoundLayer = pLayer
        End If
      End If
      pLayer = pEnumLayer.Next
    End While
    Return pFoundLayer
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetILayerbyName", 0)
      .SetLastError(.Number)
    End With
  End Function
  ''' <summary>
  ''' Returns True when a layer of this UID whose name matches argName case-insensitively has an
  ''' ArcIMS service description as its data source name. argDoc is not used.
  ''' </summary>
  Friend Function TestArcIMSLayer(ByVal argMap As IMap, ByVal argDoc As IMxDocument, ByVal argName As String) As Boolean
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pEnumLayer As IEnumLayer = Nothing
    Dim pLayer As ILayer = Nothing
    Dim pDataLayer2 As IDataLayer2 = Nothing
    Dim pFoundArcIMSLayer As Boolean = False
    'create a UID
    Dim objUID As UID = New UID
    objUID.Value = "{6CA416B1-E160-11D2-9F4E-00C04F6BC78E}"
    'get a collection of layers in the Map
    pEnumLayer = argMap.Layers(objUID, True)

    pEnumLayer.Reset()
    pLayer = pEnumLayer.Next
    While Not pLayer Is Nothing
      If UCase(pLayer.Name) = UCase(argName) Then
        ' Expects every layer returned for this UID to support IDataLayer2, and a failed cast goes
        ' to the error handler.
        pDataLayer2 = pLayer
        If TypeOf pDataLayer2.DataSourceName Is ESRI.ArcGIS.GISClient.IIMSServiceDescription Then
          pFoundArcIMSLayer = True
        End If
      End If
      pLayer = pEnumLayer.Next
    End While
    Return pFoundArcIMSLayer
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_TestArcIMSLayer", 0)
      .SetLastError(.Number)
    End With
    ' Nothing converts to False for the Boolean result.
    Return Nothing
  End Function
  ''' <summary>
  ''' Stops at the first case-insensitive name match among layers of this UID. Unlike TestMapLayer,
  ''' it ignores layers of other kinds.
  ''' </summary>
  Friend Function TestFeatureLayer(ByVal argMap As IMap, ByVal argDoc As IMxDocument, ByVal argName As String) As Boolean
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pEnumLayer As IEnumLayer = Nothing
    Dim pLayer As ILayer = Nothing
    Dim pDataLayer2 As IDataLayer2 = Nothing
    Dim pFoundFeatLayer As Boolean = False
    'create a UID
    Dim objUID As UID = New UID
    objUID.Value = "{40A9E885-5533-11d0-98BE-00805F7CED21}"
    'get a collection of layers in the Map
    pEnumLayer = argMap.Layers(objUID, True)
    pEnumLayer.Reset()
    pLayer = pEnumLayer.Next
    While Not pLayer Is Nothing
      If pLayer.Name.ToUpper = UCase(argName) Then
        pFoundFeatLayer = True
        Exit While
      End If
      pLayer = pEnumLayer.Next
    End While
    Return pFoundFeatLayer
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_TestFeatureLayer", 0)
      .SetLastError(.Number)
    End With
  End Function
  ''' <summary>
  ''' Runs the same search as TestFeatureLayer but over all layers (filter Nothing), so a layer of
  ''' any kind with that name counts.
  ''' </summary>
  Friend Function TestMapLayer(ByVal argMap As IMap, ByVal argDoc As IMxDocument, ByVal argName As String) As Boolean
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pEnumLayer As IEnumLayer = Nothing
    Dim pLayer As ILayer = Nothing
    Dim pDataLayer2 As IDataLayer2 = Nothing
    Dim pFoundFeatLayer As Boolean = False
    'create a UID
    Dim objUID As UID = New UID
    'get a collection of layers in the Map
    pEnumLayer = argMap.Layers(Nothing, True)
    pEnumLayer.Reset()
    pLayer = pEnumLayer.Next
    While Not pLayer Is Nothing
      If pLayer.Name.ToUpper = UCase(argName) Then
        pFoundFeatLayer = True
        Exit While
      End If
      pLayer = pEnumLayer.Next
    End While
    Return pFoundFeatLayer
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_TestMapLayer", 0)
      .SetLastError(.Number)
    End With
  End Function
  ''' <summary>
  ''' Appends, without clearing the box, the upper-cased name of each feature layer at any group
  ''' depth. Duplicate names appear more than once, and items still compare equal to UCase(argName)
  ''' in the lookups above.
  ''' </summary>
  Friend Sub FillCBOwithLayers(ByVal argMap As IMap, ByVal argCBO As ComboBox)
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pLayer As ILayer
    Dim pEnumLayer As IEnumLayer = Nothing
    pLayer = Nothing
    'create a UID
    Dim objUID As UID = New UID
    objUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
    'get a collection of layers in the Map
    pEnumLayer = argMap.Layers(Nothing, True)
    pEnumLayer.Reset()
    pLayer = pEnumLayer.Next()

    While Not pLayer Is Nothing
      If TypeOf pLayer Is IFeatureLayer Then
        argCBO.Items.Add(UCase(pLayer.Name))
      End If
      pLayer = pEnumLayer.Next
    End While
    Exit Sub
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_FillCBOwithLayers", 0)
      .SetLastError(.Number)
    End With
  End Sub
  ''' <summary>
  ''' Appends every field name of a feature layer's class in schema order. Layers of other kinds add
  ''' nothing.
  ''' </summary>
  Friend Sub FillCBOwithFields(ByVal argLayer As ILayer, ByVal argCBO As ComboBox)
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim iFlds As Integer
    Dim pFClass As IFeatureClass
    Dim pFLayer As IFeatureLayer
    Dim pFld As IField
    Dim pFlds As IFields
    If TypeOf argLayer Is IFeatureLayer Then
      pFLayer = CType(argLayer, IFeatureLayer)
      pFClass = pFLayer.FeatureClass
      pFlds = pFClass.Fields
      For iFlds = 0 To pFlds.FieldCount - 1
        pFld = pFlds.Field(iFlds)
        argCBO.Items.Add(pFld.Name)
      Next
    End If
    Exit Sub
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_FillCBOwithFields", 0)
      .SetLastError(.Number)
    End With
  End Sub
  ''' <summary>
  ''' Adds the literal "FeatureID" entry first, then only numeric fields. For example, fields
  ''' OBJECTID (OID), NAME (String), POP (Integer) and AREA (Double) give FeatureID, POP, AREA,
  ''' because OID is not one of the four tested types.
  ''' </summary>
  Friend Sub FillCBOwithNumFields(ByVal argLayer As ILayer, ByVal argCBO As ComboBox)
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pFClass As IFeatureClass
    Dim pFLayer As IFeatureLayer
    Dim pFld As IField
    Dim pFlds As IFields
    Dim iFlds As Integer
    If TypeOf argLayer Is IFeatureLayer Then
      pFLayer = CType(argLayer, IFeatureLayer)
      pFClass = pFLayer.FeatureClass
      pFlds = pFClass.Fields
      argCBO.Items.Add("FeatureID")
      For iFlds = 0 To pFlds.FieldCount - 1
        pFld = pFlds.Field(iFlds)
        If pFld.Type = esriFieldType.esriFieldTypeDouble Or pFld.Type = esriFieldType.esriFieldTypeInteger Or pFld.Type = esriFieldType.esriFieldTypeSingle Or pFld.Type = esriFieldType.esriFieldTypeSmallInteger Then
          argCBO.Items.Add(pFld.Name)
        End If
      Next
    End If
    Exit Sub
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_FillCBOwithNumFields", 0)
      .SetLastError(.Number)
    End With
  End Sub
  ''' <summary>
  ''' Returns True at the first case-insensitive match. With no match, or for a layer that is not a
  ''' feature layer, it reaches Exit Function and returns the default False.
  ''' </summary>
  Friend Function FieldNameExists(ByVal argLayer As ILayer, ByVal argName As String) As Boolean
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pFClass As IFeatureClass
    Dim pFLayer As IFeatureLayer
    Dim pFld As IField
    Dim pFlds As IFields
    Dim iFld As Integer
    If TypeOf argLayer Is IFeatureLayer Then
      pFLayer = CType(argLayer, IFeatureLayer)
      pFClass = pFLayer.FeatureClass
      pFlds = pFClass.Fields
      For iFld = 0 To pFlds.FieldCount - 1
        pFld = pFlds.Field(iFld)
        If UCase(argName) = pFld.Name.ToUpper Then
          Return True
        End If
      Next
    End If
    Exit Function
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_FieldNameExists", 0)
      .SetLastError(.Number)
    End With
  End Function
  ''' <summary>
  ''' Scans all fields and keeps the last case-insensitive match. It returns Nothing when no field
  ''' matches or the layer is not a feature layer.
  ''' </summary>
  Friend Function GetFieldbyFieldName(ByVal argLayer As ILayer, ByVal argName As String) As IField
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pFClass As IFeatureClass = Nothing
    Dim pFLayer As IFeatureLayer
    Dim pFld As IField
    Dim pFlds As IFields = Nothing
    pFLayer = Nothing
    pFld = Nothing
    Dim pFoundFld As IField = Nothing
    Dim iFld As Integer
    If TypeOf argLayer Is IFeatureLayer Then
      pFLayer = CType(argLayer, IFeatureLayer)
      pFClass = pFLayer.FeatureClass
      pFlds = pFClass.Fields
      For iFld = 0 To pFlds.FieldCount - 1
        pFld = pFlds.Field(iFld)
        If UCase(argName) = pFld.Name.ToUpper Then
          pFoundFld = pFld
        End If
      Next
    End If
    Return pFoundFld
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetFieldbyFieldName", 0)
      .SetLastError(.Number)
    End With
  End Function
  ''' <summary>
  ''' Returns the feature layer's DisplayField, or Nothing for other layer kinds.
  ''' </summary>
  Friend Function GetDisplayFieldbyLayer(ByVal argLayer As ILayer) As String
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pFClass As IFeatureClass = Nothing
    Dim pFLayer As IFeatureLayer = Nothing
    If TypeOf argLayer Is IFeatureLayer Then
      pFLayer = CType(argLayer, IFeatureLayer)
      pFClass = pFLayer.FeatureClass
      GetDisplayFieldbyLayer = pFLayer.DisplayField
    End If
    Exit Function
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetDisplayFieldbyLayer", 0)
      .SetLastError(.Number)
    End With
  End Function
  ''' <summary>
  ''' Looks only one level into top-level composite layers. When a child's name matches and the
  ''' parent's data source is an ArcIMS service, it selects that child in the current contents view
  ''' so argDoc.SelectedLayer returns it. That layer is then used as a feature layer and returned if
  ''' its name still matches; otherwise the result is Nothing.
  ''' </summary>
  Friend Function GetArcIMSLayerbyName(ByVal argMap As IMap, ByVal argDoc As IMxDocument, ByVal argName As String) As ILayer
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim j As Integer
    Dim pFeatLayer As IFeatureLayer
    Dim pFoundArcIMSLayer As Boolean
    Dim pFoundLayer As ILayer
    Dim i As Integer
    Dim pDataLayer2 As IDataLayer2
    Dim pCntView As IContentsView = argDoc.CurrentContentsView
    Dim pTOCCompLayer As ICompositeLayer
    Dim pIMSSubLayer As IIMSSubLayer
    Dim pDataSet As IDataset
    For i = 0 To argMap.LayerCount - 1
      If TypeOf argMap.Layer(i) Is ICompositeLayer Then
        pTOCCompLayer = argMap.Layer(i)
        For j = 0 To pTOCCompLayer.Count - 1
          If UCase(pTOCCompLayer.Layer(j).Name) = UCase(argName) Then
            ' Reads index i from FocusMap, so argMap is expected to be the document's focus map.
            pDataLayer2 = argDoc.FocusMap.Layer(i)
            If TypeOf pDataLayer2.DataSourceName Is ESRI.ArcGIS.GISClient.IIMSServiceDescription Then
              pFoundArcIMSLayer = True
            End If
            If pFoundArcIMSLayer Then
              If j = 0 Then
                pCntView.SelectedItem = pTOCCompLayer.Layer(j)
              End If
              ' For a later child, it also removes the previous sibling from the selection and
              ' adds the match.
              If j <> 0 Then
                pCntView.SelectedItem = pTOCCompLayer.Layer(j)
                pCntView.RemoveFromSelectedItems(pTOCCompLayer.Layer(j - 1))
                pCntView.AddToSelectedItems(pTOCCompLayer.Layer(j))
              End If
              pFoundLayer = pTOCCompLayer.Layer(j)
              ' Depends on the selection made above: the selected layer must be an IMS sublayer
              ' that also implements IDataset and IFeatureLayer, otherwise the cast goes to the
              ' error handler.
              pIMSSubLayer = CType(argDoc.SelectedLayer, IIMSSubLayer)
              pDataSet = pIMSSubLayer
              pFeatLayer = pDataSet
              If pIMSSubLayer.IMSLayer.Name = pFeatLayer.Name Then
                If Not pFeatLayer Is Nothing Then
                  pFoundLayer = pFeatLayer
                  If UCase(pFoundLayer.Name) = UCase(argName) Then
                    Return pFoundLayer
                  End If
                End If
              End If
            End If
          End If
        Next
      End If
    Next
    Exit Function

ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetArcIMSLayerbyName", 0)
      .SetLastError(.Number)
    End With
  End Function
  ''' <summary>
  ''' Counts Tag up from 1 to 98 and then wraps: after 98 the next value is 99, which is reset to 0.
  ''' The events therefore run 1, 2, ..., 98, 0, 1, and so on, and an unset Tag starts at 0.
  ''' </summary>
  Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Timer.Tick
    Dim i As Integer
    If m_Timer.Tag = Nothing Then m_Timer.Tag = 0
    i = m_Timer.Tag
    i += 1
    If i > 98 Then i = 0
    RaiseEvent ProgressPercent(i, True)
    m_Timer.Tag = i
  End Sub
End Class
