''' <summary>
''' Holds one street-type entry as three plain strings behind Friend properties, so only code in the
''' same assembly can read or set them. The setters do no parsing or checking, so an alias list or a
''' value with a leading plus sign is stored exactly as given.
''' </summary>
Class clsStandardType
    Private m_TypeName As String       '类型名称，如street
    Private m_TypeAlias As String      '类型的可能缩写，如||st,rd
    Private m_TypeValue As String      '类型的表示符，数字，如街道为1，+表示排序时在街道的值前面，如类型1+  以+号开头的值会在排序时在街道名称的前面

    Friend Property TypeName() As String
        Get
            Return m_TypeName
        End Get
        Set(ByVal value As String)
            m_TypeName = value
        End Set
    End Property

    Friend Property TypeAlias() As String
        Get
            Return m_TypeAlias
        End Get
        Set(ByVal value As String)
            m_TypeAlias = value
        End Set
    End Property

    Friend Property TypeValue() As String
        Get
            Return m_TypeValue
        End Get
        Set(ByVal value As String)
            m_TypeValue = value
        End Set
    End Property
End Class
