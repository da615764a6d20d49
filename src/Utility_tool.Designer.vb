<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Utility_tool
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCauHinhData = New System.Windows.Forms.Button
        Me.btnHeThong = New System.Windows.Forms.Button
        Me.btnBaoTri = New System.Windows.Forms.Button
        Me.btnHangHoa = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.btnCauHinhData.Location = New System.Drawing.Point(12, 12)
        Me.btnCauHinhData.Name = "btnCauHinhData"
        Me.btnCauHinhData.Size = New System.Drawing.Size(200, 30)
        Me.btnCauHinhData.TabIndex = 0
        Me.btnCauHinhData.Text = "Cấu hình Database"
        Me.btnCauHinhData.UseVisualStyleBackColor = True
        Me.btnHeThong.Location = New System.Drawing.Point(12, 48)
        Me.btnHeThong.Name = "btnHeThong"
        Me.btnHeThong.Size = New System.Drawing.Size(200, 30)
        Me.btnHeThong.TabIndex = 1
        Me.btnHeThong.Text = "Tham số hệ thống"
        Me.btnHeThong.UseVisualStyleBackColor = True
        Me.btnBaoTri.Location = New System.Drawing.Point(12, 84)
        Me.btnBaoTri.Name = "btnBaoTri"
        Me.btnBaoTri.Size = New System.Drawing.Size(200, 30)
        Me.btnBaoTri.TabIndex = 2
        Me.btnBaoTri.Text = "Bảo trì hệ thống"
        Me.btnBaoTri.UseVisualStyleBackColor = True
        Me.btnHangHoa.Location = New System.Drawing.Point(12, 120)
        Me.btnHangHoa.Name = "btnHangHoa"
        Me.btnHangHoa.Size = New System.Drawing.Size(200, 30)
        Me.btnHangHoa.TabIndex = 3
        Me.btnHangHoa.Text = "Hàng hóa - Quy tắc mã"
        Me.btnHangHoa.UseVisualStyleBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 162)
        Me.Controls.Add(Me.btnHangHoa)
        Me.Controls.Add(Me.btnBaoTri)
        Me.Controls.Add(Me.btnHeThong)
        Me.Controls.Add(Me.btnCauHinhData)
        Me.MaximizeBox = False
        Me.Name = "Utility_tool"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "UTILITY TOOL"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCauHinhData As System.Windows.Forms.Button
    Friend WithEvents btnHeThong As System.Windows.Forms.Button
    Friend WithEvents btnBaoTri As System.Windows.Forms.Button
    Friend WithEvents btnHangHoa As System.Windows.Forms.Button
End Class
