' Helpers over ArcObjects maps and layers that fill WinForms controls and look up layers and
' fields by name. The map-level methods enumerate IMap.Layers with a UID filter and the recursive
' flag set, so layers nested in group layers are included. One UID string serves the feature-layer
' methods and another serves the raster ones. The field methods cast the layer to IFeatureLayer
' and walk the IFields of its feature class, matching names without regard to case. Each method
' clears gvarErr first and, outside design mode, routes errors to a handler that logs and records
' them, though most switch to On Error Resume Next before their loops.
Imports System.Windows.Forms
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem


Friend Class clsXGLyTools

  ''' <summary>
  ''' Prefix for the error context passed to LogErr. Each handler appends its own tag to it.
  ''' </summary>
  Private Const MODULE_NAME As String = "clsXGPubTools."

  Friend Function GetFeatureLayers(ByVal argMap As IMap) As IEnumLayer
    ' When gvarErr.Design is true, no handler is installed and errors propagate to the caller.
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pEnumLayer As IEnumLayer
    Dim pUID As UID

    pUID = New UID
    pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
    ' On an error, control jumps to ErrorHandler, which logs the error and leaves the function
    ' value as Nothing.
    pEnumLayer = argMap.Layers(pUID, True)
    Return pEnumLayer
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetFeatureLayers")
      .SetLastError(.Number)
    End With
  End Function

  Friend Function GetILayerbyName(ByVal argMap As IMap, ByVal argName As String) As ILayer
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pEnumLayer As IEnumLayer
    Dim pUID As UID
    Dim pLayer As ILayer

    GetILayerbyName = Nothing
    pUID = New UID
    pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
    pEnumLayer = argMap.Layers(pUID, True)
    pEnumLayer.Reset()
    ' From here on, errors no longer reach ErrorHandler; a failing statement is skipped and
    ' execution continues.
    On Error Resume Next
    pLayer = pEnumLayer.Next
    ' The loop does not stop at a match. If several layers share a name (ignoring case), the last
    ' one is returned; if none match, the result is Nothing.
    Do Until pLayer Is Nothing
      If UCase(pLayer.Name) = UCase(argName) Then
        GetILayerbyName = pLayer
      End If
      pLayer = pEnumLayer.Next
    Loop

    Exit Function
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetILayerbyName")
      .SetLastError(.Number)
    End With
  End Function

  Friend Function GetIRasterbyName(ByVal argMap As IMap, ByVal argName As String) As ILayer
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pEnumLayer As IEnumLayer
    Dim pUID As UID
    Dim pLayer As ILayer

    GetIRasterbyName = Nothing
    pUID = New UID
    ' This UID string differs from the one used by the feature-layer methods, so only layers of
    ' the other kind are enumerated.
    pUID.Value = "{D02371C7-35F7-11D2-B1F2-00C04F8EDEFF}"
    pEnumLayer = argMap.Layers(pUID, True)
    pEnumLayer.Reset()
    On Error Resume Next
    pLayer = pEnumLayer.Next
    Do Until pLayer Is Nothing
      If UCase(pLayer.Name) = UCase(argName) Then
        GetIRasterbyName = pLayer
      End If
      pLayer = pEnumLayer.Next
    Loop

    Exit Function
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetIRasterbyName")
      .SetLastError(.Number)
    End With
  End Function
  Friend Sub FillCBOwithLayers(ByVal argMap As IMap, ByVal argCBO As ComboBox, ByVal argType As esriGeometryType)
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pEnumLayer As IEnumLayer
    Dim pUID As UID
    Dim pLayer As ILayer
    Dim pFLayer As IFeatureLayer
    Dim pFClass As IFeatureClass

    pUID = New UID
    pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
    pEnumLayer = argMap.Layers(pUID, True)
    pEnumLayer.Reset()
    On Error Resume Next
    pLayer = pEnumLayer.Next
    Do Until pLayer Is Nothing
      pFLayer = CType(pLayer, IFeatureLayer)
      pFClass = pFLayer.FeatureClass
      ' Layers without a feature class are skipped. Only shapes equal to argType are added, and
      ' their names are upper-cased, which still works with the case-insensitive lookup in
      ' GetILayerbyName.
      If pFClass IsNot Nothing AndAlso argType = pFClass.ShapeType Then
        argCBO.Items.Add(UCase(pLayer.Name))
      End If
      pLayer = pEnumLayer.Next
    Loop
    Exit Sub
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_FillCBOwithLayers")
      .SetLastError(.Number)
    End With
  End Sub

  Friend Sub FillCBOwithRasters(ByVal argMap As IMap, ByVal argCBO As ComboBox)
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    Dim pEnumLayer As IEnumLayer
    Dim pUID As UID
    Dim pLayer As ILayer

    pUID = New UID
    pUID.Value = "{D02371C7-35F7-11D2-B1F2-00C04F8EDEFF}"
    pEnumLayer = argMap.Layers(pUID, True)
    pEnumLayer.Reset()
    On Error Resume Next
    pLayer = pEnumLayer.Next
    Do Until pLayer Is Nothing
      ' Unlike FillCBOwithLayers, raster names are added as they are, with no filter.
      argCBO.Items.Add(pLayer.Name)
      pLayer = pEnumLayer.Next
    Loop
    Exit Sub
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_FillCBOwithRasters")
      .SetLastError(.Number)
    End With

  End Sub

  ''' <summary>
  ''' Adds each field's alias in field order. With argType True, a coarse kind is appended; for
  ''' example, a Double field aliased Area becomes "Area,  number". Because Resume Next replaces the
  ''' handler straight away, errors here are skipped rather than logged.
  ''' </summary>
  Friend Sub FillCBOwithFields(ByVal argLayer As ILayer, ByVal argCBO As ComboBox, Optional ByVal argType As Boolean = False)
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    On Error Resume Next
    Dim i As Integer
    Dim pFLayer As IFeatureLayer
    Dim pFClass As IFeatureClass

    pFLayer = CType(argLayer, IFeatureLayer)
    pFClass = pFLayer.FeatureClass

    Dim pFields As IFields
    Dim pField As IField

    pFields = pFClass.Fields
    Dim fieldNameStr As String = ""
    For i = 0 To pFields.FieldCount - 1
      pField = pFields.Field(i)
      If argType Then
        Select Case pField.Type
          Case esriFieldType.esriFieldTypeDate
            fieldNameStr = pField.AliasName & ",  date"
          ' The object ID and both integer sizes collapse into "number", the same as the
          ' floating-point types below.
          Case esriFieldType.esriFieldTypeOID, esriFieldType.esriFieldTypeSmallInteger, esriFieldType.esriFieldTypeInteger
            fieldNameStr = pField.AliasName & ",  number"
          Case esriFieldType.esriFieldTypeSingle, esriFieldType.esriFieldTypeDouble
            fieldNameStr = pField.AliasName & ",  number"
          Case esriFieldType.esriFieldTypeString
            fieldNameStr = pField.AliasName & ",  text"
          Case Else
            fieldNameStr = pField.AliasName & ",  other"
        End Select

        argCBO.Items.Add(fieldNameStr)
      Else
        argCBO.Items.Add(pField.AliasName)
      End If
    Next
    Exit Sub
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_FillCBOwithFields")
      .SetLastError(.Number)
    End With
  End Sub
  Friend Sub FillLSVwithFields(ByVal argLayer As ILayer, ByVal argLSV As System.Windows.Forms.ListView)
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    On Error Resume Next
    Dim i As Integer
    Dim pFLayer As IFeatureLayer
    Dim pFClass As IFeatureClass

    pFLayer = CType(argLayer, IFeatureLayer)
    pFClass = pFLayer.FeatureClass

    Dim pFields As IFields
    Dim pField As IField
    Dim pListViewItem As System.Windows.Forms.ListViewItem

    pFields = pFClass.Fields
    For i = 0 To pFields.FieldCount - 1
      pField = pFields.Field(i)
      pListViewItem = New System.Windows.Forms.ListViewItem
      ' The first column shows the field's Name rather than its alias, and the second shows the
      ' readable type label.
      pListViewItem.SubItems(0).Text = pField.Name
      pListViewItem.SubItems.Add(TranslateFieldType(pField.Type))

      pListViewItem = argLSV.Items.Add(pListViewItem)
    Next
    Exit Sub
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_FillCBOwithFields")
      .SetLastError(.Number)
    End With
  End Sub
  ''' <summary>
  ''' Compares argName with the field Name, not the alias that FillCBOwithFields shows, ignoring
  ''' case. When nothing matches, the function falls through and returns False.
  ''' </summary>
  Friend Function FieldNameExists(ByVal argLayer As ILayer, ByVal argName As String) As Boolean
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    On Error Resume Next
    Dim i As Integer
    Dim pFLayer As IFeatureLayer
    Dim pFClass As IFeatureClass

    pFLayer = CType(argLayer, IFeatureLayer)
    pFClass = pFLayer.FeatureClass

    Dim pFields As IFields
    Dim pField As IField

    pFields = pFClass.Fields
    For i = 0 To pFields.FieldCount - 1
      pField = pFields.Field(i)
      If UCase(argName) = pField.Name.ToUpper Then
        Return True
      End If
    Next

    Exit Function
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_FieldNameExists")
      .SetLastError(.Number)
    End With
  End Function

  ''' <summary>
  ''' Returns the first field whose Name matches argName ignoring case, or Nothing when none does.
  ''' </summary>
  Friend Function GetFieldbyFieldName(ByVal argLayer As ILayer, ByVal argName As String) As IField
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    On Error Resume Next
    Dim i As Integer
    Dim pFLayer As IFeatureLayer
    Dim pFClass As IFeatureClass

    pFLayer = CType(argLayer, IFeatureLayer)
    pFClass = pFLayer.FeatureClass

    Dim pFields As IFields
    Dim pField As IField

    pFields = pFClass.Fields
    GetFieldbyFieldName = Nothing
    For i = 0 To pFields.FieldCount - 1
      pField = pFields.Field(i)
      If UCase(argName) = pField.Name.ToUpper Then
        Return pField
      End If
    Next

    Exit Function
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetFieldbyFieldName")
      .SetLastError(.Number)
    End With
  End Function

  Friend Function GetDisplayFieldbyLayer(ByVal argLayer As ILayer) As String
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()
    On Error Resume Next
    Dim pFLayer As IFeatureLayer
    Dim pFClass As IFeatureClass

    pFLayer = CType(argLayer, IFeatureLayer)
    pFClass = pFLayer.FeatureClass

    Dim pFields As IFields
    pFields = pFClass.Fields

    ' The result comes only from the feature layer's DisplayField property.
    Dim displayFieldName As String = pFLayer.DisplayField
    Return displayFieldName
ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_GetDisplayFieldbyLayer")
      .SetLastError(.Number)
    End With
  End Function


  ''' <summary>
  ''' Maps each listed esriFieldType to a label for the ListView column. Types not listed return
  ''' Nothing.
  ''' </summary>
  Private Function TranslateFieldType(ByVal FieldType As ESRI.ArcGIS.Geodatabase.esriFieldType) As String
    If Not gvarErr.Design Then On Error GoTo ErrorHandler
    gvarErr.Clear()

    Select Case FieldType
      Case esriFieldType.esriFieldTypeBlob
        Return "Blob (Binary Large Object)"
      Case esriFieldType.esriFieldTypeDate
        Return "Date/Time"
      Case esriFieldType.esriFieldTypeDouble
        Return "Double Precision Decimal"
      Case esriFieldType.esriFieldTypeGeometry
        Return "ESRI Geometry"
      Case esriFieldType.esriFieldTypeGlobalID
        Return "ESRI Global Identifier"
      Case esriFieldType.esriFieldTypeGUID
        Return "GUID"
      Case esriFieldType.esriFieldTypeInteger
        Return "Long Integer (32-Bit)"
      Case esriFieldType.esriFieldTypeOID
        Return "ESRI Object Identifier"
      Case esriFieldType.esriFieldTypeRaster
        Return "ESRI Raster"
      Case esriFieldType.esriFieldTypeSingle
        Return "Single Precision Decimal"
      Case esriFieldType.esriFieldTypeSmallInteger
        Return "Small Integer (16-Bit)"
      Case esriFieldType.esriFieldTypeString
        Return "String"
      Case Else
        Return Nothing
    End Select

ErrorHandler:
    With gvarErr
      .LogErr(.Number, MODULE_NAME & "Error_in_TranslateFieldType")
      .SetLastError(.Number)
    End With
  End Function

End Class
