' Stand-in for the maker's control library sg_Controls, which can't be had here: small Windows
' Forms controls with only the members that src/ calls.
Imports System.Windows.Forms

Namespace Global.sg_Controls
    ''' <summary>The base class of the sg_ controls.</summary>
    Public Class myBaseCtr
        Inherits UserControl
    End Class

    ''' <summary>A grid whose rows must not be empty in the columns aaColNotNull names.</summary>
    Public Class sg_Grid
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

        ''' <summary>Column names, with "|" or "," between them.</summary>
        Public Property aaColNotNull As String = ""

        ''' <summary>Deletes from the bound table the rows empty in any aaColNotNull column.</summary>
        Public Sub aaDeleteRowNull()
            Dim dt As DataTable = CType(DataSource, DataTable)
            If dt Is Nothing OrElse aaColNotNull.Trim.Length = 0 Then Exit Sub
            Dim names() As String = aaColNotNull.Split(New Char() {"|"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
            For r As Integer = dt.Rows.Count - 1 To 0 Step -1
                Dim dr As DataRow = dt.Rows(r)
                If dr.RowState = DataRowState.Deleted Then Continue For
                For Each n As String In names
                    If dr(n.Trim).ToString.Trim.Length = 0 Then
                        dr.Delete()
                        Exit For
                    End If
                Next
            Next
        End Sub
    End Class

    ''' <summary>A label and a text box.</summary>
    Public Class sg_TextBox
        Inherits myBaseCtr

        Private ReadOnly lbl As New Label
        Private ReadOnly txt As New TextBox

        Public Event aaTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event aaKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        Public Sub New()
            lbl.Dock = DockStyle.Left
            lbl.TextAlign = Drawing.ContentAlignment.MiddleLeft
            txt.Dock = DockStyle.Fill
            Controls.Add(txt)
            Controls.Add(lbl)
            Height = txt.PreferredHeight
            AddHandler txt.TextChanged, Sub(s, e) RaiseEvent aaTextChanged(Me, e)
            AddHandler txt.KeyDown, AddressOf txt_KeyDown
            AddHandler txt.KeyPress, AddressOf txt_KeyPress
            AddHandler txt.Enter, Sub(s, e) If aaSelectAllFocus Then txt.SelectAll()
        End Sub

        Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            RaiseEvent aaKeyDown(Me, e)
            If e.KeyCode = Keys.Enter AndAlso aaAcceptNextControl AndAlso Parent IsNot Nothing Then
                Parent.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If aaOnlyNumber AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
        End Sub

        Public Shadows Function Focus() As Boolean
            Return txt.Focus()
        End Function

        Public Property aaText As String
            Get
                Return txt.Text
            End Get
            Set(ByVal value As String)
                txt.Text = value
            End Set
        End Property

        Public Property aaLabel As String
            Get
                Return lbl.Text
            End Get
            Set(ByVal value As String)
                lbl.Text = value
            End Set
        End Property

        ''' <summary>The label's width; 0 hides the label.</summary>
        Public Property aaLabelWidth As Integer
            Get
                Return lbl.Width
            End Get
            Set(ByVal value As Integer)
                lbl.Width = value
                lbl.Visible = value > 0
            End Set
        End Property

        Public Property aaLabelSize As Single
            Get
                Return lbl.Font.Size
            End Get
            Set(ByVal value As Single)
                lbl.Font = New Drawing.Font(lbl.Font.FontFamily, value)
            End Set
        End Property

        Public Property aaForeColorLabel As Drawing.Color
            Get
                Return lbl.ForeColor
            End Get
            Set(ByVal value As Drawing.Color)
                lbl.ForeColor = value
            End Set
        End Property

        Public Property aaFontText As Drawing.Font
            Get
                Return txt.Font
            End Get
            Set(ByVal value As Drawing.Font)
                txt.Font = value
                Height = txt.PreferredHeight
            End Set
        End Property

        ''' <summary>All the text is selected when the box gets the focus.</summary>
        Public Property aaSelectAllFocus As Boolean
        ''' <summary>Enter moves to the next control.</summary>
        Public Property aaAcceptNextControl As Boolean
        ''' <summary>Only digits can be typed.</summary>
        Public Property aaOnlyNumber As Boolean
        ' Set by src/ only to their neutral values; aaCustomFormat applies only with aaFormatThousands.
        Public Property aaBorderLine As Boolean
        Public Property aaTextAlign As HorizontalAlignment
        Public Property aaMultiline As Boolean
        Public Property aaReadOnly As Boolean
        Public Property aaForeColor As Drawing.Color
        Public Property aaCustomFormat As String
        Public Property aaFormatThousands As Boolean
        Public Property aaDecimalPoint As Boolean
    End Class

    ''' <summary>A drop-down list of codes.</summary>
    Public Class sg_ComboTwoCol
        Inherits myBaseCtr

        Private ReadOnly cbo As New ComboBox

        Public Sub New()
            cbo.Dock = DockStyle.Fill
            Controls.Add(cbo)
        End Sub

        Public Property aaValueCode As String
            Get
                Return cbo.Text
            End Get
            Set(ByVal value As String)
                cbo.Text = value
            End Set
        End Property

        Public Property aaSelectIndex As Integer
            Get
                Return cbo.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                cbo.SelectedIndex = value
            End Set
        End Property
    End Class

    Public Class sg_CheckBox
        Inherits myBaseCtr

        ' Tagged "N", so that sys_Utility's walks through a panel's controls leave the inner box out.
        Private ReadOnly chk As New CheckBox With {.Name = "chkInner", .Tag = "N"}

        Public Sub New()
            chk.Dock = DockStyle.Fill
            Controls.Add(chk)
        End Sub

        Public Property aaChecked As Boolean
            Get
                Return chk.Checked
            End Get
            Set(ByVal value As Boolean)
                chk.Checked = value
            End Set
        End Property
    End Class

    Public Class sg_DateTimePicker
        Inherits myBaseCtr

        Private ReadOnly dtp As New DateTimePicker

        Public Sub New()
            dtp.Dock = DockStyle.Fill
            Controls.Add(dtp)
        End Sub

        Public Property aaValue As Date
            Get
                Return dtp.Value
            End Get
            Set(ByVal value As Date)
                dtp.Value = value
            End Set
        End Property
    End Class

    ''' <summary>A text box that also holds the code and name of the item typed in.</summary>
    Public Class sg_AutoComplateTextBox
        Inherits myBaseCtr

        Private ReadOnly txt As New TextBox

        Public Sub New()
            txt.Dock = DockStyle.Fill
            Controls.Add(txt)
        End Sub

        Public Property aaValueCode As String
        Public Property aaValueName As String

        Public Property aaText As String
            Get
                Return txt.Text
            End Get
            Set(ByVal value As String)
                txt.Text = value
            End Set
        End Property
    End Class
End Namespace
