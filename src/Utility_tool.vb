''' <summary>
''' Opens four forms from four buttons: each click builds a new sys_CauHinhData, HeThong,
''' CF00_BaoTriHeThong or Form1 and passes it to the one shared sys_Utility instance's aaFormIsLoad.
''' </summary>
Public Class Utility_tool
    ' One instance, so that a form opened twice is brought back instead of shown again.
    Private util As New sys_Utility

    Private Sub btnCauHinhData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCauHinhData.Click
        util.aaFormIsLoad(New sys_CauHinhData)
    End Sub

    Private Sub btnHeThong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHeThong.Click
        util.aaFormIsLoad(New HeThong)
    End Sub

    Private Sub btnBaoTri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBaoTri.Click
        util.aaFormIsLoad(New CF00_BaoTriHeThong)
    End Sub

    Private Sub btnHangHoa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHangHoa.Click
        util.aaFormIsLoad(New Form1)
    End Sub
End Class
