<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CF00_BaoTriHeThong
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtDuongDan = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtNoiDung = New System.Windows.Forms.TextBox
        Me.btnThucHien = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'txtDuongDan
        '
        Me.txtDuongDan.BackColor = System.Drawing.Color.White
        Me.txtDuongDan.Location = New System.Drawing.Point(12, 12)
        Me.txtDuongDan.Name = "txtDuongDan"
        Me.txtDuongDan.ReadOnly = True
        Me.txtDuongDan.Size = New System.Drawing.Size(567, 22)
        Me.txtDuongDan.TabIndex = 0
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(585, 8)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 26)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "Chọn file"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtNoiDung
        '
        Me.txtNoiDung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtNoiDung.Location = New System.Drawing.Point(12, 40)
        Me.txtNoiDung.Multiline = True
        Me.txtNoiDung.Name = "txtNoiDung"
        Me.txtNoiDung.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtNoiDung.Size = New System.Drawing.Size(768, 514)
        Me.txtNoiDung.TabIndex = 2
        '
        'btnThucHien
        '
        Me.btnThucHien.Location = New System.Drawing.Point(705, 8)
        Me.btnThucHien.Name = "btnThucHien"
        Me.btnThucHien.Size = New System.Drawing.Size(75, 26)
        Me.btnThucHien.TabIndex = 3
        Me.btnThucHien.Text = "Thực hiện"
        Me.btnThucHien.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CF00_BaoTriHeThong
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.btnThucHien)
        Me.Controls.Add(Me.txtNoiDung)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtDuongDan)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CF00_BaoTriHeThong"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BAO TRI HE THONG"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDuongDan As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtNoiDung As System.Windows.Forms.TextBox
    Friend WithEvents btnThucHien As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
