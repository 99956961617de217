''' <summary>
''' Stores a name, an alias and a value as three plain string properties, each passing straight
''' through to its private field with no checks.
''' </summary>
Class clsStandardType
    Friend Property TypeName() As String
        Get
            Return m_TypeName
        End Get
        Set(ByVal value As String)
            m_TypeName = value
        End Set
    End Property
    ''' <summary>
    ''' This field has no initializer, so it and the other two fields read as Nothing until they are
    ''' assigned.
    ''' </summary>
    Private m_TypeName As String

    Friend Property TypeAlias() As String
        Get
            Return m_TypeAlias
        End Get
        Set(ByVal value As String)
            m_TypeAlias = value
        End Set
    End Property
    Private m_TypeAlias As String

    Friend Property TypeValue() As String
        Get
            Return m_TypeValue
        End Get
        Set(ByVal value As String)
            m_TypeValue = value
        End Set
    End Property
    Private m_TypeValue As String
End Class
