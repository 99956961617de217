''' <summary>
''' One query service described by a .QS file (see clsXGGs.GetQSInfo): its database, table, prompt,
''' fields, search type, projection and shape type.
''' </summary>
Friend Class clsQS
    Friend Property FileName As String = ""
    Friend Property Prompt As String = ""
    Friend Property DB As String = ""
    Friend Property Table As String = ""
    Friend Property LocFields As String = ""
    Friend Property InfoFields As String = ""
    Friend Property OrderBy As String = ""
    Friend Property Field As String = ""
    Friend Property SearchType As String = ""
    Friend Property Projection As String = ""
    Friend Property ShapeType As String = ""
    Friend Property Type As String = ""
    Friend Property idxGridSize As String = ""
End Class
