''' <summary>
''' Shows the tables of an XML source in a grid, one at a time. SetXML stores the argument, parses
''' it into a DataSet and lists the tables in cboTables. The refresh button parses the stored
''' argument again and binds the table chosen in cboTables.
''' </summary>
Public Class frmXMLViewer

    Private m_XML As String = ""


    Friend Sub SetXML(argXML As String)

        m_XML = argXML

        Try
            Dim ds As DataSet
            ds = New DataSet()
            ' ReadXml with a String argument treats it as a file path or URL, not as XML text.
            ds.ReadXml(m_XML)
            Dim intTable As Integer
            For Each table As DataTable In ds.Tables
                If table.TableName = "" Then
                    ' Unnamed tables are numbered from 0, counting only unnamed ones.
                    cboTables.Items.Add("Table:" & intTable.ToString)
                    intTable += 1
                Else
                    cboTables.Items.Add(table.TableName)
                End If
            Next
            ' When there are no tables, this throws ArgumentOutOfRangeException, which is ignored
            ' below.
            cboTables.SelectedIndex = 0
        Catch ex As ArgumentOutOfRangeException

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub butRefresh_Click(sender As System.Object, e As System.EventArgs) Handles butRefresh.Click
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        Try
            Dim ds As DataSet
            ds = New DataSet()
            ds.ReadXml(m_XML)
            ' Combo items follow ds.Tables order, so the selected index picks the matching table.
            DataGridView1.DataSource = ds.Tables(cboTables.SelectedIndex)

        Catch ex As Exception

        End Try
    End Sub
End Class
