Namespace Shared5
    ''' <summary>
    ''' The error holder the library's classes log through (gvarErr.Clear / LogErr / SetLastError in their traps).
    ''' </summary>
    Friend Module modShared5
        Friend gvarErr As New clsdnErr5
    End Module
End Namespace
