<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSearch))
        Me.chkMulti = New System.Windows.Forms.CheckBox
        Me.g = New sg_Controls.sg_Grid
        Me.txtSearch = New sg_Controls.sg_TextBox
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.g, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkMulti
        '
        Me.chkMulti.AutoSize = True
        Me.chkMulti.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMulti.Location = New System.Drawing.Point(11, 9)
        Me.chkMulti.Name = "chkMulti"
        Me.chkMulti.Size = New System.Drawing.Size(93, 20)
        Me.chkMulti.TabIndex = 4
        Me.chkMulti.Text = "Multi select"
        Me.chkMulti.UseVisualStyleBackColor = True
        Me.chkMulti.Visible = False
        '
        'g
        '
        Me.g.aaColNotNull = ""
        Me.g.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.g.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.g.ColumnInfo = resources.GetString("g.ColumnInfo")
        Me.g.ExtendLastCol = True
        Me.g.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.g.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.g.Location = New System.Drawing.Point(0, 9)
        Me.g.Name = "g"
        Me.g.Rows.DefaultSize = 21
        Me.g.Size = New System.Drawing.Size(491, 427)
        Me.g.StyleInfo = resources.GetString("g.StyleInfo")
        Me.g.TabIndex = 1
        '
        'txtSearch
        '
        Me.txtSearch.aaAcceptNextControl = False
        Me.txtSearch.aaBorderLine = False
        Me.txtSearch.aaCustomFormat = "##,##0.########"
        Me.txtSearch.aaDecimalPoint = False
        Me.txtSearch.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearch.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSearch.aaFormatThousands = False
        Me.txtSearch.aaLabel = "Nhập từ khóa cần tìm"
        Me.txtSearch.aaLabelSize = 10
        Me.txtSearch.aaLabelWidth = 0
        Me.txtSearch.aaMultiline = False
        Me.txtSearch.aaOnlyNumber = False
        Me.txtSearch.aaReadOnly = False
        Me.txtSearch.aaSelectAllFocus = False
        Me.txtSearch.aaText = ""
        Me.txtSearch.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.Location = New System.Drawing.Point(3, 440)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(281, 23)
        Me.txtSearch.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(287, 445)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(195, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Nhấn ESC để thoát form tìm kiếm"
        '
        'FormSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 466)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkMulti)
        Me.Controls.Add(Me.g)
        Me.Controls.Add(Me.txtSearch)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form Search"
        CType(Me.g, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSearch As sg_Controls.sg_TextBox
    Friend WithEvents g As sg_Controls.sg_Grid
    Friend WithEvents chkMulti As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
