Namespace Shared5
''' <summary>
''' Asks for the customer number (TextBox1) and install code (TextBox2) and shows the expiry (txtExpires).
''' clsRegister10 opens it modally: OK (Button1) keeps the entries, Cancel (Button2, hidden by the callers) or closing
''' the window leaves them unchanged.
''' </summary>
Public Class DialogInstallCode
End Class
End Namespace
