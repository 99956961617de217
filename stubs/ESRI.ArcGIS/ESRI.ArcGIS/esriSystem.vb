' Stand-in for ESRI.ArcGIS.esriSystem (ArcObjects): UID, arrays, property sets, statistics results, cloning and the
' licence initializer (which holds no extension licence here).
Namespace esriSystem

    Public Interface IUID
        Property Value As Object
    End Interface

    Public Class UID
        Implements IUID
        Private m_Value As Object
        Public Property Value As Object Implements IUID.Value
            Get
                Return m_Value
            End Get
            Set(ByVal value As Object)
                m_Value = value
            End Set
        End Property
    End Class

    Public Interface IClone
        Function Clone() As Object
    End Interface

    Public Interface IArray
        ReadOnly Property Count As Integer
        ReadOnly Property Element(ByVal index As Integer) As Object
        Sub Add(ByVal unk As Object)
    End Interface

    Public Class ArrayClass
        Implements IArray
        Private ReadOnly m_Items As New List(Of Object)
        Public ReadOnly Property Count As Integer Implements IArray.Count
            Get
                Return m_Items.Count
            End Get
        End Property
        Public ReadOnly Property Element(ByVal index As Integer) As Object Implements IArray.Element
            Get
                Return m_Items(index)
            End Get
        End Property
        Public Sub Add(ByVal unk As Object) Implements IArray.Add
            m_Items.Add(unk)
        End Sub
    End Class

    Public Interface IPropertySet
        Sub SetProperty(ByVal name As String, ByVal value As Object)
        Function GetProperty(ByVal name As String) As Object
    End Interface

    Public Class PropertySet
        Implements IPropertySet
        Private ReadOnly m_Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public Sub SetProperty(ByVal name As String, ByVal value As Object) Implements IPropertySet.SetProperty
            m_Values(name) = value
        End Sub
        Public Function GetProperty(ByVal name As String) As Object Implements IPropertySet.GetProperty
            Dim v As Object = Nothing
            m_Values.TryGetValue(name, v)
            Return v
        End Function
    End Class

    Public Interface IStatisticsResults
        ReadOnly Property Maximum As Double
    End Interface

    Public Class StatisticsResults
        Implements IStatisticsResults
        Private ReadOnly m_Values As List(Of Double)
        Public Sub New(ByVal values As IEnumerable(Of Double))
            m_Values = values.ToList()
        End Sub
        Public ReadOnly Property Maximum As Double Implements IStatisticsResults.Maximum
            Get
                Return If(m_Values.Count = 0, 0, m_Values.Max())
            End Get
        End Property
    End Class

    Public Enum esriLicenseStatus
        esriLicenseAvailable = 10
        esriLicenseNotLicensed = 20
        esriLicenseUnavailable = 30
        esriLicenseFailure = 40
        esriLicenseAlreadyInitialized = 50
        esriLicenseNotInitialized = 60
        esriLicenseCheckedOut = 70
        esriLicenseCheckedIn = 80
    End Enum

    Public Enum esriLicenseExtensionCode
        esriLicenseExtensionCodePublisher = 12
    End Enum


    ''' <summary>The stand-in host has no licence manager: no extension licence is ever checked out.</summary>
    Public Class AoInitialize
        ''' <summary>
        ''' The extension code is ignored and the status is fixed. In ArcObjects the answer reflects
        ''' whether that extension was actually checked out.
        ''' </summary>
        Public Function IsExtensionCheckedOut(ByVal extensionCode As esriLicenseExtensionCode) As esriLicenseStatus
            Return esriLicenseStatus.esriLicenseUnavailable
        End Function
    End Class

End Namespace
