' Holds plain data classes plus a few classes with logic: a user record with permission flags, a
' code/value pair, an error helper, a drawable map feature with point lists, and a string list
' that can refuse duplicates. clsdnErr5 keeps the number, source and description passed to Raise,
' and LogErr joins that source with the live Err description into one line appended to a log file
' under c:\_xgpersonallayers\common\logs, after CheckforFolder has created any missing folder.
' clsDrawLabel.GetBoundingRect depends on a gvarErr object that has the same Design, Clear, LogErr
' and SetLastError members. When Design is False, errors there are logged and the call returns;
' otherwise they propagate. Float points added to a feature grow their array one element at a time
' and widen a running bounds rectangle as they go.
Imports System.IO
Namespace Shared5
''' <summary>
''' Holds a user's name, password, ID and one Boolean per feature permission. Every flag starts
''' False and every string starts empty, so a new instance grants nothing until its setters are
''' called.
''' </summary>
Public Class clsAppUser
    Dim m_UserName As String = ""
    Dim m_UserPwd As String = ""
    Dim m_UserID As String = ""
    Dim m_CopyDb As Boolean = False
    Dim m_ProTools As Boolean = False
    Dim m_Analyzer As Boolean = False
    Dim m_ViewTable As Boolean = False
    Dim m_TableEdit As Boolean = False
    Dim m_TableAdd As Boolean = False
    Dim m_TableTools As Boolean = False
    Dim m_MediaManager As Boolean = False
    Dim m_SyncTables As Boolean = False
    Dim m_Reports As Boolean = False
    Dim m_FieldOptions As Boolean = False
    Dim m_AdminUser As Boolean = False

    ''' <summary>
    ''' Stored independently of the other flags; nothing in this class makes AdminUser turn any
    ''' other permission on.
    ''' </summary>
    Public Property AdminUser() As Boolean
        Get
            Return m_AdminUser
        End Get
        Set(ByVal Value As Boolean)
            m_AdminUser = Value
        End Set
    End Property
    Public Property FieldOptions() As Boolean
        Get
            Return m_FieldOptions
        End Get
        Set(ByVal Value As Boolean)
            m_FieldOptions = Value
        End Set
    End Property
    Public Property Reports() As Boolean
        Get
            Return m_Reports
        End Get
        Set(ByVal Value As Boolean)
            m_Reports = Value
        End Set
    End Property
    Public Property SyncTables() As Boolean
        Get
            Return m_SyncTables
        End Get
        Set(ByVal Value As Boolean)
            m_SyncTables = Value
        End Set
    End Property
    Public Property MediaManager() As Boolean
        Get
            Return m_MediaManager
        End Get
        Set(ByVal Value As Boolean)
            m_MediaManager = Value
        End Set
    End Property
    Public Property TableTools() As Boolean
        Get
            Return m_TableTools
        End Get
        Set(ByVal Value As Boolean)
            m_TableTools = Value
        End Set
    End Property
    Public Property TableAdd() As Boolean
        Get
            Return m_TableAdd
        End Get
        Set(ByVal Value As Boolean)
            m_TableAdd = Value
        End Set
    End Property
    Public Property TableEdit() As Boolean
        Get
            Return m_TableEdit
        End Get
        Set(ByVal Value As Boolean)
            m_TableEdit = Value
        End Set
    End Property
    Public Property ViewTable() As Boolean
        Get
            Return m_ViewTable
        End Get
        Set(ByVal Value As Boolean)
            m_ViewTable = Value
        End Set
    End Property

    Public Property Analyzer() As Boolean
        Get
            Return m_Analyzer
        End Get
        Set(ByVal Value As Boolean)
            m_Analyzer = Value
        End Set
    End Property

    Public Property ProTools() As Boolean
        Get
            Return m_ProTools
        End Get
        Set(ByVal Value As Boolean)
            m_ProTools = Value
        End Set
    End Property

    Public Property CopyDB() As Boolean
        Get
            Return m_CopyDb
        End Get
        Set(ByVal Value As Boolean)
            m_CopyDb = Value
        End Set
    End Property
    Public Property UserPwd() As String
        Get
            Return m_UserPwd
        End Get
        Set(ByVal Value As String)
            m_UserPwd = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            m_UserName = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text, so any numeric conversion is left to the caller.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As String)
            m_UserID = Value
        End Set
    End Property
End Class
''' <summary>
''' Pairs a code with its value, both typed Object so any type can be stored. Both start as Nothing.
''' </summary>
Public Class clsCode
    Dim m_Code As Object
    Dim m_CodeValue As Object
    Public Property Code() As Object
        Get
            Return m_Code
        End Get
        Set(ByVal Value As Object)
            m_Code = Value
        End Set
    End Property

    Public Property CodeValue() As Object
        Get
            Return m_CodeValue
        End Get
        Set(ByVal Value As Object)
            m_CodeValue = Value
        End Set
    End Property
End Class
''' <summary>
''' Registers the class for COM using the three GUID constants declared below. Those ids are what
''' COM clients bind to for the class, its interface and its events.
''' </summary>
<ComClass(clsdnErr5.ClassId, clsdnErr5.InterfaceId, clsdnErr5.EventsId)>
Public Class clsdnErr5


    ''' <summary>
    ''' Number recorded by Raise. Zero means nothing is recorded, which makes the Number property
    ''' fall back to the live Err object.
    ''' </summary>
    Private mvarNumber As Integer
    Private mvarSource As String
    Private mvarDescription As String
    ''' <summary>
    ''' Set by Raise and also directly by SetLastError, so it can differ from mvarNumber after a
    ''' SetLastError call.
    ''' </summary>
    Private mvarLastErr As Integer
    ''' <summary>
    ''' Read by callers such as GetBoundingRect to decide whether to install an On Error handler;
    ''' this class never reads it itself.
    ''' </summary>
    Private mvarDesign As Boolean
    ''' <summary>
    ''' Prefix of the log file name. The constructor sets it to "XG", which gives XG_Error.log.
    ''' </summary>
    Private mvarXGApp As String

    ''' <summary>
    ''' Referenced by the ComClass attribute above; each must remain a valid GUID distinct from the
    ''' other two.
    ''' </summary>
    Public Const ClassId As String = "D8A967C6-8C1E-414F-9239-3033DC8E9242"
    Public Const InterfaceId As String = "FE6CE3F6-7478-48CF-87ED-656AF75654A6"
    Public Const EventsId As String = "8E05EDDB-B2EB-487D-A5FE-A0B917E7089F"

    ''' <summary>
    ''' Changing this redirects later LogErr writes to &lt;value&gt;_Error.log in the same logs
    ''' folder.
    ''' </summary>
    Public Property XGApp() As String
        Get
            XGApp = mvarXGApp
        End Get
        Set(ByVal Value As String)
            mvarXGApp = Value

        End Set
    End Property
    ' Design property - if set to true , the program will throw the error back
    'if false, will log the error and keep executing next statement

    Public Property Design() As Boolean
        Get
            Design = mvarDesign
        End Get
        Set(ByVal Value As Boolean)
            mvarDesign = Value
        End Set
    End Property


    ''' <summary>
    ''' Holds the value from Raise or SetLastError, and is reset to 0 by Clear.
    ''' </summary>
    Public ReadOnly Property LastError() As Integer
        Get
            LastError = mvarLastErr
        End Get
    End Property
    'Err.Source
    Public ReadOnly Property Source() As String
        Get
            Source = mvarSource
        End Get
    End Property
    'Err.Number
    Public ReadOnly Property Number() As Integer
        Get
            ' After Raise(5, ...), this returns 5 even if Err has since been cleared. After Clear,
            ' mvarNumber is 0, so this reports whatever Err.Number holds now, which is 0 until a
            ' later error sets it.
            Number = If(mvarNumber <> 0, mvarNumber, Err.Number)
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Description = mvarDescription
        End Get
    End Property

    Public Sub Raise(ByVal argNumber As Integer, ByVal argSource As String, ByVal argDescription As String)

        'raises and error with the information given
        On Error Resume Next
        ' Under On Error Resume Next, Err.Raise does not leave the method. It loads the number,
        ' source and description into the Err object and execution continues to the assignments
        ' below. The caller therefore gets the error both in Err and in this instance, without an
        ' exception being thrown.
        Err.Raise(argNumber, argSource, argDescription)

        mvarLastErr = argNumber
        mvarNumber = argNumber
        mvarSource = argSource
        mvarDescription = argDescription
    End Sub

    ''' <summary>
    ''' Resets the VB Err object as well as this instance's copies, so Number afterwards reads
    ''' through to Err.Number, which is now 0. Design and XGApp keep their values.
    ''' </summary>
    Public Sub Clear()
        'Clears all error info.

        Err.Clear()

        mvarLastErr = 0
        mvarSource = ""
        mvarDescription = ""
        mvarNumber = 0
    End Sub


    ''' <summary>
    ''' Only XGApp is given a starting value. The number fields stay 0, the strings Nothing and
    ''' Design False until they are set.
    ''' </summary>
    Public Sub New()
        mvarXGApp = "XG"
    End Sub


    ''' <summary>
    ''' Ensures c:/_xgpersonallayers/common/logs exists, creating each missing level from the top
    ''' down. The branches handle a missing root, a missing common folder and a missing logs folder
    ''' in turn. Any exception from the file system turns into False, so callers skip logging
    ''' instead of failing.
    ''' </summary>
    Private Function CheckforFolder() As Boolean
        'Purpose: Checks for common folder in Personal layers
        'return true - folder exists
        '       false - Error or folder doesnt exist

        Try
            ' Fast path: when the full path already exists, no creation is attempted.
            If System.IO.Directory.Exists("c:/_xgpersonallayers/common/logs") Then
                Return True
            End If
            If Not System.IO.Directory.Exists("c:/_XGPersonalLayers") Then
                System.IO.Directory.CreateDirectory("c:/_xgpersonallayers")
                If Not System.IO.Directory.Exists("c:/_xgpersonallayers/common") Then
                    System.IO.Directory.CreateDirectory("c:/_xgpersonallayers/common")
                    If Not System.IO.Directory.Exists("c:/_xgpersonallayers/common/logs") Then
                        System.IO.Directory.CreateDirectory("c:/_xgpersonallayers/common/logs")

                    End If
                End If
            Else
                If Not System.IO.Directory.Exists("c:/_xgpersonallayers/common") Then
                    System.IO.Directory.CreateDirectory("c:/_xgpersonallayers/common")
                    If Not System.IO.Directory.Exists("c:/_xgpersonallayers/common/logs") Then
                        System.IO.Directory.CreateDirectory("c:/_xgpersonallayers/common/logs")

                    End If
                Else
                    If Not System.IO.Directory.Exists("c:/_xgpersonallayers/common/logs") Then
                        System.IO.Directory.CreateDirectory("c:/_xgpersonallayers/common/logs")

                    End If
                End If
            End If
            ' Checks again after the creation calls, so the result reflects what is actually on
            ' disk.
            If System.IO.Directory.Exists("c:/_xgpersonallayers/common/logs") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Builds one line of the form "ProgID|Source date:time Number = n description" and appends it
    ''' to the log. Source comes from the last Raise, but the description is read from the live Err
    ''' object, not derived from argNumber. For example, ProgID
    ''' "clsDrawLabel.Error_in_GetBoundingRect" with an empty Source and number 9 gives
    ''' "clsDrawLabel.Error_in_GetBoundingRect| &lt;date&gt;:&lt;time&gt; Number = 9
    ''' &lt;Err.Description&gt;".
    ''' </summary>
    Public Function LogErr(ByVal argNumber As Integer, ByVal argProgID As String, Optional ByVal intMsg As Integer = Nothing) As Integer
        'writes the err to a log
        'argNumber - Err Number
        'argProgID - Dll calling this
        'intMsg set to 1 to pop up a message
        Dim strLogErr As String
        strLogErr = "" & argProgID & "|"
        ' DateString and TimeString are the VB runtime's current date (MM-dd-yyyy) and time
        ' (HH:mm:ss).
        strLogErr = strLogErr & mvarSource & " " & DateString & ":" & TimeString
        strLogErr = strLogErr & " Number = " & argNumber


        strLogErr = strLogErr & " " & Err.Description


        ' The entry is written only when the logs folder exists or could be created; otherwise it
        ' is dropped without notice.
        If CheckforFolder() Then
            ' FileMode.Append creates the file if it is absent and positions at its end, so
            ' entries accumulate across runs. The Using block closes the stream after each line.
            Using fsLog As FileStream = File.Open("c:\_xgpersonallayers\common\logs\" & mvarXGApp & "_Error.log", System.IO.FileMode.Append)
            AddText(fsLog, strLogErr)

            End Using

        End If
    End Function

    ''' <summary>
    ''' Changes only the LastError value; Number, Source and Description stay as Raise or Clear left
    ''' them. GetBoundingRect's handler calls this after logging.
    ''' </summary>
    Public Sub SetLastError(ByVal argNumber As Integer)
        'sets the last Err number

        mvarLastErr = argNumber
    End Sub

    ''' <summary>
    ''' Appends value followed by CRLF as UTF-8 bytes. GetBytes returns only the encoded characters
    ''' and no byte order mark, so successive calls add nothing between lines.
    ''' </summary>
    Private Sub AddText(ByVal fs As FileStream, ByVal value As String)
        Dim strAddText As String
        Dim utf8 As New System.Text.UTF8Encoding(True)
        strAddText = value & vbCrLf
        ' Encode the string.
        Dim encodedString() As Byte = utf8.GetBytes(strAddText)
        fs.Write(encodedString, 0, encodedString.Length)

    End Sub
End Class
''' <summary>
''' Describes one drawable map feature: map and geographic coordinates, label text and styling,
''' marker styling, an optional image, GPS fix data, up to 50 attribute strings, and two point
''' lists, one integer and one floating. Most members are plain fields. The logic sits in the point
''' lists, whose arrays grow by one element per add, and in the bounds calculations.
''' </summary>
Public Class clsDrawLabel

    Private m_ID As Integer
    Private m_Label As String
    Private m_X As Double
    Private m_Y As Double
    Private m_Z As Double
    Private m_Lat As Double
    Private m_Long As Double
    Private m_fClosed As Boolean
    Private m_Deleted As Boolean
    Private m_ZoomLevel As Double
    Private m_TextSize As Integer
    Private m_Visible As Boolean
    Private m_ImageIndex As Integer
    Private m_DrawLabel As Boolean
    Private m_FeatureType As Integer
    Private m_MaskColor As System.Drawing.Color
    Private m_TextColor As System.Drawing.Color
    Private m_TextBold As Boolean
    Private m_TextItalic As Boolean
    Private m_MarkerStyle As Integer
    Private m_MarkerSize As Integer
    Private m_MarkerColor As System.Drawing.Color
    Private m_UserFields() As String
    Private m_Rotation As Double
    Private m_LabelOn As Boolean
    ''' <summary>
    ''' Integer points added by AddPnt; the array length always equals m_PntsCnt once a point
    ''' exists.
    ''' </summary>
    Private m_Pnts() As System.Drawing.Point
    ''' <summary>
    ''' Floating points added by AddPntF; the array length equals m_PntsCntF, and every add also
    ''' widens m_Bounds.
    ''' </summary>
    Private m_PntsF() As System.Drawing.PointF
    Private m_PntsFArea As Double
    Private m_PntsFLength As Double
    ''' <summary>
    ''' Both counts start at 0, grow by one per add and are never decreased in this class.
    ''' </summary>
    Private m_PntsCntF As Integer
    Private m_PntsCnt As Integer
    ''' <summary>
    ''' Running rectangle maintained by UpdateBoundingRectangle. GetBounds does not read it and
    ''' recomputes from the points instead.
    ''' </summary>
    Private m_Bounds As System.Drawing.RectangleF
    Private m_FImagePath As String
    Private m_FImage As System.Drawing.Image
    Private m_FImageOn As Boolean
    Private m_FImageWidth As Integer
    ''' <summary>
    ''' Declares 50 slots, indexes 0 through 49.
    ''' </summary>
    Private m_Attributes(49) As String
    Private m_LabelRect As System.Drawing.RectangleF
    Private m_GPSPnt As Boolean
    Private m_GPSDateTime As DateTime
    Private m_GPSFixMode As String
    Private m_GPSLat As Double
    Private m_GPSLong As Double
    Private m_GPSAlt As Double
    Private m_PID As String
    Private m_HLColor As String
    Private m_BaseX As Double
    Private m_BaseY As Double
    Private m_IsSelected As Boolean
    Private m_IsCircle As Boolean
    Private m_VehicleID As String = ""
    Private m_GPSDir As Single
    ''' <summary>
    ''' Prefix of the program id passed to LogErr, so log entries name both the class and the
    ''' method.
    ''' </summary>
    Const MODULE_NAME As String = "clsDrawLabel."
    Public Property GPSDir() As Single
        Get
            Return m_GPSDir
        End Get
        Set(value As Single)
            m_GPSDir = value
        End Set
    End Property
    Public Property VehicleID() As String
        Get
            Return m_VehicleID
        End Get
        Set(value As String)
            m_VehicleID = value
        End Set
    End Property

    Public Property IsCircle() As Boolean
        Get
            Return m_IsCircle
        End Get
        Set(value As Boolean)
            m_IsCircle = value
        End Set
    End Property

    Public Property BaseY() As Double
        Get
            Return m_BaseY
        End Get
        Set(value As Double)
            m_BaseY = value
        End Set
    End Property
    Public Property BaseX() As Double
        Get
            Return m_BaseX
        End Get
        Set(value As Double)
            m_BaseX = value
        End Set
    End Property
    Public Property IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(value As Boolean)
            m_IsSelected = value
        End Set
    End Property

    Public Property HLColor() As String
        Get
            Return m_HLColor
        End Get
        Set(value As String)
            m_HLColor = value
        End Set
    End Property
    Public Property PID() As String
        Get
            Return m_PID
        End Get
        Set(value As String)
            m_PID = value
        End Set
    End Property

    Public Property GPSDateTime() As DateTime
        Get
            Return m_GPSDateTime
        End Get
        Set(value As DateTime)
            m_GPSDateTime = value
        End Set
    End Property
    Public Property GPSFixMode() As String
        Get
            Return m_GPSFixMode
        End Get
        Set(value As String)
            m_GPSFixMode = value
        End Set
    End Property
    Public Property GPSLat() As Double
        Get
            Return m_GPSLat
        End Get
        Set(value As Double)
            m_GPSLat = value
        End Set
    End Property
    Public Property GPSLong() As Double
        Get
            Return m_GPSLong
        End Get
        Set(value As Double)
            m_GPSLong = value
        End Set
    End Property
    Public Property GPSAlt() As Double
        Get
            Return m_GPSAlt
        End Get
        Set(value As Double)
            m_GPSAlt = value
        End Set
    End Property

    Public Property GPSPnt() As Boolean
        Get
            Return m_GPSPnt
        End Get
        Set(value As Boolean)
            m_GPSPnt = value
        End Set
    End Property
    Public Property LabelRect() As System.Drawing.RectangleF
        Get
            Return m_LabelRect
        End Get
        Set(value As System.Drawing.RectangleF)
            m_LabelRect = value
        End Set
    End Property


    Public Property fClosed() As Boolean
        Get
            Return m_fClosed
        End Get
        Set(ByVal Value As Boolean)
            m_fClosed = Value
        End Set
    End Property


    Public Property TextBold() As Boolean
        Get
            Return m_TextBold
        End Get
        Set(ByVal Value As Boolean)
            m_TextBold = Value
        End Set
    End Property

    Public Property TextItalic() As Boolean
        Get
            Return m_TextItalic
        End Get
        Set(ByVal Value As Boolean)
            m_TextItalic = Value
        End Set
    End Property


    ''' <summary>
    ''' Latitude is exposed as Y and longitude as X. Both are kept separately from the X/Y map
    ''' position and from GPSLat/GPSLong.
    ''' </summary>
    Public Property yLat() As Double
        Get
            Return m_Lat
        End Get
        Set(ByVal Value As Double)
            m_Lat = Value
        End Set
    End Property
    Public Property xLong() As Double
        Get
            Return m_Long
        End Get
        Set(ByVal Value As Double)
            m_Long = Value
        End Set
    End Property
    Public Property Z() As Double
        Get
            Return m_Z
        End Get
        Set(ByVal Value As Double)
            m_Z = Value
        End Set
    End Property

    Public Property PntsFArea() As Double
        Get
            Return m_PntsFArea
        End Get
        Set(ByVal Value As Double)
            m_PntsFArea = Value
        End Set
    End Property

    Public Property PntsFLength() As Double
        Get
            Return m_PntsFLength
        End Get
        Set(ByVal Value As Double)
            m_PntsFLength = Value
        End Set
    End Property

    Public Property FImageWidth() As Integer
        Get
            Return m_FImageWidth
        End Get
        Set(ByVal Value As Integer)
            m_FImageWidth = Value
        End Set
    End Property

    Public Property FImageOn() As Boolean
        Get
            Return m_FImageOn
        End Get
        Set(ByVal Value As Boolean)
            m_FImageOn = Value
        End Set
    End Property

    Public Property FImage() As System.Drawing.Image
        Get
            Return m_FImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            m_FImage = Value
        End Set
    End Property


    Public Property FImagePath() As String
        Get
            Return m_FImagePath
        End Get
        Set(ByVal Value As String)
            m_FImagePath = Value
        End Set
    End Property
    Public Property LabelOn() As Boolean
        Get
            Return m_LabelOn
        End Get
        Set(ByVal Value As Boolean)
            m_LabelOn = Value
        End Set
    End Property

    Public Property MarkerSize() As Integer
        Get
            Return m_MarkerSize
        End Get
        Set(ByVal Value As Integer)
            m_MarkerSize = Value
        End Set
    End Property

    Public Property MarkerStyle() As Integer
        Get
            Return m_MarkerStyle
        End Get
        Set(ByVal Value As Integer)
            m_MarkerStyle = Value
        End Set
    End Property

    Public Property TextColor() As System.Drawing.Color
        Get
            Return m_TextColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_TextColor = Value
        End Set
    End Property

    Public Property MarkerColor() As System.Drawing.Color
        Get
            Return m_MarkerColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_MarkerColor = Value
        End Set
    End Property

    Public Property MaskColor() As System.Drawing.Color
        Get
            Return m_MaskColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_MaskColor = Value
        End Set
    End Property

    Public Property FeatureType() As Integer
        Get
            Return m_FeatureType
        End Get
        Set(ByVal Value As Integer)
            m_FeatureType = Value
        End Set
    End Property
    Public Property DrawLabel() As Boolean
        Get
            Return m_DrawLabel
        End Get
        Set(ByVal Value As Boolean)
            m_DrawLabel = Value
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            Return m_ImageIndex
        End Get
        Set(ByVal Value As Integer)
            m_ImageIndex = Value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return m_Visible
        End Get
        Set(ByVal Value As Boolean)
            m_Visible = Value
        End Set
    End Property

    Public Property Deleted() As Boolean
        Get
            Return m_Deleted
        End Get
        Set(ByVal Value As Boolean)
            m_Deleted = Value
        End Set
    End Property
    Public Property TextSize() As Integer
        Get
            Return m_TextSize
        End Get
        Set(ByVal Value As Integer)
            m_TextSize = Value
        End Set
    End Property
    Public Property ZoomLevel() As Double
        Get
            Return m_ZoomLevel
        End Get
        Set(ByVal Value As Double)
            m_ZoomLevel = Value
        End Set
    End Property
    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal Value As Integer)
            m_ID = Value
        End Set
    End Property


    Public Property Label() As String
        Get
            Return m_Label
        End Get
        Set(ByVal Value As String)
            m_Label = Value
        End Set
    End Property
    Public Property X() As Double
        Get
            Return m_X
        End Get
        Set(ByVal Value As Double)
            m_X = Value
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return m_Y
        End Get
        Set(ByVal Value As Double)
            m_Y = Value
        End Set
    End Property

    ''' <summary>
    ''' The index must be 0 to 49; outside that range the array access throws
    ''' IndexOutOfRangeException, and this method installs no handler.
    ''' </summary>
    Public Sub SetAttribute(ByVal argIndex As Integer, ByVal argValue As String)
        'sets the attribute value for the specified arr Index
        m_Attributes(argIndex) = argValue

    End Sub
    ''' <summary>
    ''' A slot that was never set returns Nothing rather than an empty string.
    ''' </summary>
    Public Function GetAttribute(ByVal argIndex As Integer) As String
        GetAttribute = m_Attributes(argIndex)
    End Function
    ''' <summary>
    ''' Each call increments the count, then ReDim Preserve reallocates the array at the new size
    ''' and copies the existing points. For example, with 2 points stored, adding (7,3) makes the
    ''' count 3 with indexes 0 to 2, and index 2 holds (7,3). Unlike AddPntF, this does not touch
    ''' m_Bounds.
    ''' </summary>
    Public Sub AddPnt(ByVal argX As Integer, ByVal argY As Integer)
        'adds the point to the array collection
        m_PntsCnt = m_PntsCnt + 1
        ReDim Preserve m_Pnts(0 To m_PntsCnt - 1)
        m_Pnts(m_PntsCnt - 1).X = argX
        m_Pnts(m_PntsCnt - 1).Y = argY


    End Sub
    ''' <summary>
    ''' Grows the float list the same way; PointF narrows the Double arguments to Single. The count
    ''' must be incremented before UpdateBoundingRectangle runs, because that method tests for a
    ''' count of 1 to start a new rectangle.
    ''' </summary>
    Public Sub AddPntF(ByVal argX As Double, ByVal argY As Double)
        'adds the point to the array collection
        m_PntsCntF = m_PntsCntF + 1
        ReDim Preserve m_PntsF(0 To m_PntsCntF - 1)
        m_PntsF(m_PntsCntF - 1).X = argX
        m_PntsF(m_PntsCntF - 1).Y = argY
        UpdateBoundingRectangle(argX, argY)
    End Sub
    ''' <summary>
    ''' Widens m_Bounds just enough to take in the new point, working with Single edges taken from
    ''' the current rectangle.
    ''' </summary>
    Private Sub UpdateBoundingRectangle(ByVal argX As Double, ByVal argY As Double)
        'updates the bounding rectangle
        Dim sngLeft, sngRight, sngTop, sngBottom As Single
        ' First point: starts a fresh 1 by 1 rectangle anchored at the point, replacing whatever
        ' m_Bounds held before.
        If m_PntsCntF = 1 Then
            m_Bounds = New System.Drawing.RectangleF
            m_Bounds.X = argX
            m_Bounds.Y = argY
            m_Bounds.Width = 1
            m_Bounds.Height = 1
        End If
        ' RectangleF.Contains includes the left and top edges but excludes the right and bottom
        ' ones. A point lying on the right or bottom edge therefore reaches the else branch, where
        ' no comparison succeeds and the rectangle is rebuilt unchanged.
        If m_Bounds.Contains(argX, argY) Then 'Not Outside bounds just return
            Exit Sub
        Else
            ' Example: the first point (10,20) gave X=10, Y=20, W=1, H=1. Adding (5,30) gives left
            ' 5, right 11, top 20 and bottom 30, so the new rectangle is X=5, Y=20, W=6, H=10.
            sngLeft = m_Bounds.Left
            sngRight = m_Bounds.Right
            sngBottom = m_Bounds.Bottom
            sngTop = m_Bounds.Top
            If argX < sngLeft Then
                sngLeft = argX
            End If
            If argX > sngRight Then
                sngRight = argX
            End If
            If argY < sngTop Then
                sngTop = argY
            End If
            If argY > sngBottom Then
                sngBottom = argY
            End If
            m_Bounds = New System.Drawing.RectangleF
            m_Bounds.X = sngLeft
            m_Bounds.Width = sngRight - sngLeft
            m_Bounds.Height = sngBottom - sngTop
            m_Bounds.Y = sngTop
        End If
    End Sub
    ''' <summary>
    ''' Recomputes from the current float points on every call. A single point therefore yields a
    ''' zero-size rectangle, unlike the 1 by 1 running rectangle.
    ''' </summary>
    Public Function GetBounds() As System.Drawing.RectangleF
        GetBounds = GetBoundingRect(m_PntsF)
    End Function
    ''' <summary>
    ''' Returns the array reference itself, so changes a caller makes to its elements are seen by
    ''' this object. Before any AddPnt call it returns Nothing.
    ''' </summary>
    Public ReadOnly Property GetPnts() As System.Drawing.Point()
        Get
            GetPnts = m_Pnts
        End Get
    End Property
    Public ReadOnly Property GetPntsF() As System.Drawing.PointF()
        Get
            GetPntsF = m_PntsF
        End Get
    End Property
    ''' <summary>
    ''' Returns the box around the points, with X at the smallest X and Y at the smallest Y, and
    ''' Width and Height taken as absolute spans. For (2,5),(4,1),(3,3),(9,9) the result is X=2,
    ''' Y=1, Width=7, Height=8.
    ''' </summary>
    Public Function GetBoundingRect(ByVal argPnts() As System.Drawing.PointF) As System.Drawing.RectangleF
        'Purpose: This Function returns the bounding rect of Spatialpoints
        'Inputs:
        '   argPnts() As PointF     Array of SpatialPoints
        'Returns:
        '   RectangleF
        '

        Dim dblLeft, dblTop, dblRight, dblBottom As Double
        Dim lngCnt As Integer
        Dim varRect As System.Drawing.RectangleF

        ' With Design False, an error jumps to ErrorHandler and is logged. With Design True, no
        ' handler is installed and the exception goes to the caller.
        If Not gvarErr.Design Then
            On Error GoTo ErrorHandler
        End If
        ' Clears the error state first, so anything logged afterwards belongs to this call.
        gvarErr.Clear()
        ' Starting values lie beyond any expected coordinate, so the first point examined replaces
        ' them.
        dblLeft = 9.99999999999E+11  'Using a massive value large enough
        dblTop = 9.99999999999E+11
        dblRight = -9.99999999999E+11 'Using a massive value large enough
        dblBottom = -99999999999.0#
        ' Indices run from 0 to Length - 1, so every point is examined. With a single point the
        ' rectangle sits at that point with zero width and height.
        For lngCnt = 0 To argPnts.Length - 1
            If argPnts(lngCnt).X < dblLeft Then dblLeft = argPnts(lngCnt).X
            If argPnts(lngCnt).Y < dblTop Then dblTop = argPnts(lngCnt).Y
            If argPnts(lngCnt).X > dblRight Then dblRight = argPnts(lngCnt).X
            If argPnts(lngCnt).Y > dblBottom Then dblBottom = argPnts(lngCnt).Y
        Next lngCnt

        ' X and Y take the minimum corner; Width and Height are the spans between the extremes.
        varRect = New System.Drawing.RectangleF
        varRect.X = dblLeft
        varRect.Width = Math.Abs(dblRight - dblLeft)
        varRect.Height = Math.Abs(dblBottom - dblTop)
        varRect.Y = dblTop
        varRect.Height = varRect.Height

        GetBoundingRect = varRect
        Exit Function
' Logs Err.Number under "clsDrawLabel.Error_in_GetBoundingRect" and records it as the last error.
' The function then returns an all-zero RectangleF, because the result was never assigned.
ErrorHandler:
        With gvarErr
            .LogErr(Err.Number, MODULE_NAME & "Error_in_GetBoundingRect")
            .SetLastError(Err.Number)
        End With

    End Function


End Class

''' <summary>
''' Growable string array with a count kept equal to its length. When Unique is True, Add refuses
''' any string already present, ignoring case.
''' </summary>
Public Class clsGSStrings

    Private mList() As String      'List of strings
    Private mListCnt As Integer    'Number of Strings
    ''' <summary>
    ''' Consulted only during Add; turning it on later does not remove duplicates already stored.
    ''' </summary>
    Private mUnique As Boolean     'Checks for uniqueness before adding string


    Public Property Unique() As Boolean
        Get
            Unique = mUnique
        End Get
        Set(ByVal Value As Boolean)
            mUnique = Value
        End Set
    End Property
    Public ReadOnly Property ListCnt() As Integer
        Get
            ListCnt = mListCnt
        End Get
    End Property

    ''' <summary>
    ''' With Unique True and a list holding "Road", Add("ROAD") returns False and ListCnt stays 1.
    ''' With Unique False, the same call appends "ROAD" and returns True. Each accepted add
    ''' reallocates the array one element larger.
    ''' </summary>
    Public Function Add(ByVal argString As String) As Boolean
        'Adds a string to the array
        'Paras:
        '   argString - String to add to Array
        'Returns True if String was added
        '   If mUnique Then checks to make sure string is unique
        '       If string is not unique  does not add and returns false
        If mUnique Then
            If IsUnique(argString) Then
                mListCnt = mListCnt + 1
                ReDim Preserve mList(0 To mListCnt - 1)
                mList(mListCnt - 1) = argString
                Add = True
            Else
                Add = False
            End If
        Else
            mListCnt = mListCnt + 1
            ReDim Preserve mList(0 To mListCnt - 1)
            mList(mListCnt - 1) = argString
            Add = True
        End If

    End Function
    ''' <summary>
    ''' Performs a linear scan that compares uppercased copies and stops at the first match, so
    ''' every add with Unique on reads the whole list when no match is found.
    ''' </summary>
    Private Function IsUnique(ByVal argString As String) As Boolean
        'Purpose: This Function checks to see if the string is unique
        'and can be added to the list of strings
        'String compare is case insensitve
        'Paras:
        '   argString A String to Be Added
        'Returns:
        '   True    (No case match)
        '   False    (case match found)

        Dim blnUnique As Boolean
        Dim intIndex As Integer
        blnUnique = True
        ' With an empty list the loop does not run and the string counts as unique.
        For intIndex = 0 To mListCnt - 1
            If UCase(mList(intIndex)) = UCase(argString) Then
                blnUnique = False
                Exit For
            End If
        Next intIndex
        IsUnique = blnUnique


    End Function
    ''' <summary>
    ''' Valid indexes run from 0 to ListCnt - 1 in the order the strings were added; any other index
    ''' throws.
    ''' </summary>
    Public Function GetValue(ByVal argIndex As Integer) As String
        'Purpose: Retreives the Value of the String List
        'based on Argument Index
        'Paras:
        '   argIndex - Index of the List
        'Retruns:
        '   String - Based on index position
        GetValue = mList(argIndex)

    End Function

End Class
End Namespace
