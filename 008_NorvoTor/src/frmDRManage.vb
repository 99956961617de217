' Keeps one encrypted .drcfg file per entry in a folder under the user's Documents and shows the
' entries in ListView1. The constructor loads at most g_DRCnt files into numbered slots and fills
' any remaining slots with "not set". Button1 rewrites a file for every row and saves the
' comma-joined row names to g_Blob.GoUser.Settings.
Imports System
Imports System.IO
Imports System.Security.Cryptography

Public Class frmDRManage
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        Dim strUsers As String
        For Each itm In ListView1.Items
            Dim strKey As String = ""
            ' The plain record is pipe-separated: row text, plan, WebID, expiry, the current time
            ' and UID. The constructor reads back only field 0.
            strKey = itm.text & "|" & g_Blob.GoUser.GoPlan() & "|" & _
                g_Blob.GoUser.WebID & "|" & g_Blob.GoUser.Expires.ToString() & "|"
            Dim tDt As DateTime = DateTime.Now
            strKey = strKey & tDt.ToString() & "|" & g_Blob.GoUser.GoUID()
            File.WriteAllText((Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & _
                               "\GeoSync GO\Manager\_GoTools\" & _
                               itm.text & "_" & itm.subitems(1).text & ".drcfg"), Encrypt(strKey, "gps2gis2"))
            ' Names build up with a trailing comma, so rows a and b give "a,b,". The container is
            ' updated again after each row.
            strUsers = strUsers & itm.text & ","
            g_Blob.GoUser.Settings = strUsers
            g_Blob.UpdateGoContainer(g_Blob.GoUser)
        Next
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim files As String() = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Manager\_GoTools", "*.drcfg")
        Dim intLst As Integer = 0
        For Each strFile As String In files
            intLst += 1
            Dim sArr() As String
            ' Files past g_DRCnt are still counted but are not read.
            If intLst <= g_DRCnt Then
                Dim strRead As String = File.ReadAllText(strFile)
                strRead = Decrypt(strRead, "gps2gis2")
                sArr = strRead.Split("|"c)
                Dim reg1 = ListView1.Items.Add(sArr(0))
                reg1.SubItems.Add(intLst.ToString())
            End If
        Next
        If ListView1.Items.Count < g_DRCnt Then
            For i = ListView1.Items.Count + 1 To g_DRCnt
                Dim reg1 = ListView1.Items.Add("not set")
                reg1.SubItems.Add(i.ToString())
            Next
        End If
    End Sub
End Class
