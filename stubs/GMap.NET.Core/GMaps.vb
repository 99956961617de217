' Stand-in for GMap.NET.Core (GMap.NET 1.x): the GMaps settings object and its Singleton, as 008_NorvoTor and
' 011_GalbeVel call them (Singleton(Of GMaps).Instance, GMaps.Instance, .Mode, .UseMemoryCache). Called members only.

Namespace GMap.NET

    ''' <summary>One shared instance of T, made on first use.</summary>
    Public Class Singleton(Of T As New)
        Private Shared m_Instance As T
        Private Shared ReadOnly m_Lock As New Object

        Public Shared ReadOnly Property Instance As T
            Get
                SyncLock m_Lock
                    If m_Instance Is Nothing Then m_Instance = New T()
                    Return m_Instance
                End SyncLock
            End Get
        End Property
    End Class

    ''' <summary>The map settings shared by all controls. No tile is fetched here, so Mode and UseMemoryCache are only kept.</summary>
    Public Class GMaps
        Inherits Singleton(Of GMaps)

        Public Property Mode As AccessMode = AccessMode.ServerAndCache
        Public Property UseMemoryCache As Boolean = True
    End Class

End Namespace
