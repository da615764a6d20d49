' Lets the user pick a script file (.sql, .UDF, .PRC, .TAB, .TRG or any file) and shows its text
' in txtNoiDung. btnThucHien then sends whatever the box holds, edited or not, as one batch
' through sys_ConData. Browsing only fills the box, so executing works without it.
Imports System.IO
Public Class CF00_BaoTriHeThong

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = False

        OpenFileDialog1.Filter = "Text files (*.sql)|*.sql|Text files (*.UDF)|*.UDF|Text files (*.PRC)|*.PRC|Text files (*.TAB)|*.TAB|Text files (*.TRG)|*.TRG|All files|*.*"
        If OpenFileDialog1.ShowDialog() <> DialogResult.Cancel Then
            txtDuongDan.Text = OpenFileDialog1.FileName

            txtNoiDung.Clear()

            If txtDuongDan.Text.Trim.Length = 0 Then
                Exit Sub
            End If

            Dim strLine As String
            Dim fileName As String = txtDuongDan.Text
            Dim sr As StreamReader
            Try
                sr = New StreamReader(fileName)
                Do While sr.Peek <> -1
                    strLine = sr.ReadLine
                    ' Each line gets a CRLF in front, so the box starts with an empty line: a file
                    ' with lines A and B becomes CRLF A CRLF B.
                    txtNoiDung.Text = txtNoiDung.Text + vbCrLf + strLine
                Loop

                sr.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnThucHien_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThucHien.Click
        Try
            Dim obj As New sys_ConData.sys_ConData
            ' The whole box goes as one command, the returned table is discarded, and any error is
            ' caught below.
            obj.ExecQuery_ReturnTable(txtNoiDung.Text)
            MessageBox.Show("Đã thực hiện!", "ixlaNix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" + ex.Message)
        End Try
    End Sub
End Class
