' The framework's WinForms controls: standard controls plus the Z* properties that bind them to a
' table column (read by swfrmStandardSave) and the lookup-list combo box.
Imports Melralin.Solutions.globals

Namespace Melralin.Solutions.swWindowControls

    Public Class swLabel
        Inherits Label
        Public Property ZControlId As Long
    End Class

    Public Class swButtonGeneric
        Inherits Button
        Public Property ZControlId As Long
    End Class

    Public Class swButton
        Inherits Button
        Public Property ZControlId As Long
    End Class

    ''' <summary>A text box bound to ZColumnName. Z_Val_ValidText, when set, is the set of characters
    ''' the user may type; Z_Val_Required makes the save form refuse an empty box.</summary>
    Public Class swTextBox
        Inherits TextBox

        Public Enum RegularExpressionModes
            None = 0
            [Default] = 1
            NoRegEx = 2
            Manual = 3
        End Enum

        Public Enum ValidationModes
            None = 0
            FULL = 1
            NoValidation = 2
            ValidateDontCare = 3
            Have_No_Validation = 4
        End Enum

        Public Property ZControlId As Long
        Public Property ZTableName As String
        Public Property ZColumnName As String
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean
        Public Property ZNotesMiscKey As Boolean
        Public Property ZScreenPartId As Long
        Public Property EnableSpellChecking As Boolean
        Public Property Z_Val_FieldReference As Object
        Public Property Z_Val_MaskEdit As String
        Public Property Z_Val_RegExPattern As RegularExpressionModes
        Public Property Z_Val_Required As Boolean
        Public Property Z_Val_ShowErrorIcon As Boolean
        Public Property Z_Val_ValidText As String
        Public Property Z_Val_ValidationMode As ValidationModes

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not String.IsNullOrEmpty(Z_Val_ValidText) AndAlso Not Char.IsControl(e.KeyChar) _
                AndAlso Z_Val_ValidText.IndexOf(e.KeyChar) < 0 Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub
    End Class

    ''' <summary>One entry of a swComboBox: the value it stands for and the text shown.</summary>
    Public Class swComboItem
        Public ReadOnly Value As Object
        Public ReadOnly Text As String
        Public Sub New(ByVal value As Object, ByVal text As String)
            Me.Value = value
            Me.Text = text
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>A combo box whose items carry a value. LoadComboBox fills it with the lookup list
    ''' of ZComboBoxId; SelectedValue gets or sets the selected item by value.</summary>
    Public Class swComboBox
        Inherits ComboBox

        Public Property ZControlId As Long
        Public Property ZComboBoxId As Long
        Public Property ZTableName As String
        Public Property ZColumnName As String
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean

        ''' <summary>Replaces the items with the list of ZComboBoxId, read fresh from the database.</summary>
        Public Sub LoadComboBox()
            Dim list As ComboBoxList = swglobals.LoadComboBoxValues(CInt(ZComboBoxId))
            BeginUpdate()
            Items.Clear()
            For i As Integer = 0 To list.nCodeValue.Length - 1
                Items.Add(New swComboItem(list.nCodeValue(i), list.Description(i)))
            Next
            EndUpdate()
        End Sub

        Public Sub AddItem(ByVal value As Object, ByVal text As String)
            Items.Add(New swComboItem(value, text))
        End Sub

        ''' <summary>The selected item's value (its text for a plain item), or Nothing. Setting a
        ''' value no item has clears the selection.</summary>
        Public Shadows Property SelectedValue As Object
            Get
                Dim item As Object = SelectedItem
                If TypeOf item Is swComboItem Then Return DirectCast(item, swComboItem).Value
                Return item
            End Get
            Set(ByVal value As Object)
                SelectedIndex = IndexOfValue(value)
            End Set
        End Property

        Private Function IndexOfValue(ByVal value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) Then Return -1
            For i As Integer = 0 To Items.Count - 1
                Dim v As Object = Items(i)
                If TypeOf v Is swComboItem Then v = DirectCast(v, swComboItem).Value
                If v IsNot Nothing AndAlso String.Equals(Convert.ToString(v), Convert.ToString(value), StringComparison.Ordinal) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>Setting Text on a drop-down list selects the item showing that text.</summary>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                If DropDownStyle = ComboBoxStyle.DropDownList Then
                    SelectedIndex = If(String.IsNullOrEmpty(value), -1, FindStringExact(value))
                Else
                    MyBase.Text = value
                End If
            End Set
        End Property
    End Class

    ''' <summary>A date picker bound to a date column. bStayFalse marks "no date" (a null column):
    ''' the picker stays unchecked and a Custom-format picker shows a blank box; a date picked by the
    ''' user clears it, unless bSkipValueChangedFormating. bInitializing ignores value changes (set
    ''' while a record is shown).</summary>
    Public Class swDateTimePicker
        Inherits DateTimePicker

        Public bSkipValueChangedFormating As Boolean
        Public bInitializing As Boolean
        Public bStayFalse As Boolean

        Public Property ZControlId As Long
        Public Property ZTableName As String
        Public Property ZColumnName As String
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean

        Public Shadows Property Checked As Boolean
            Get
                Return MyBase.Checked
            End Get
            Set(ByVal value As Boolean)
                MyBase.Checked = value AndAlso Not bStayFalse
                ApplyFormat()
            End Set
        End Property

        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            If Not bInitializing AndAlso Not bSkipValueChangedFormating Then
                bStayFalse = False
                MyBase.Checked = True
                ApplyFormat()
            End If
            MyBase.OnValueChanged(e)
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            ApplyFormat()
        End Sub

        Private Sub ApplyFormat()
            If Format <> DateTimePickerFormat.Custom Then Return
            CustomFormat = If(bStayFalse AndAlso Not MyBase.Checked, " ", Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
        End Sub
    End Class

    ''' <summary>A check box bound to a column: checked stores ZSaveValue. ZDatabaseValue holds the
    ''' value last read from the column. ZCheckedColor colours the text while checked.</summary>
    Public Class swCheckBox
        Inherits CheckBox

        Public Enum CheckColors
            Black = 0
            Blue = 1
            Red = 2
        End Enum

        Private _uncheckedColor As Color = Color.Empty

        Public Property ZControlId As Long
        Public Property ZTableName As String
        Public Property ZColumnName As String
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean
        Public Property ZSaveValue As String
        Public Property ZDatabaseValue As String
        Public Property ZCheckedColor As CheckColors

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            If _uncheckedColor.IsEmpty Then _uncheckedColor = ForeColor
            If Checked AndAlso ZCheckedColor <> CheckColors.Black Then
                ForeColor = If(ZCheckedColor = CheckColors.Blue, Color.Blue, Color.Red)
            Else
                ForeColor = _uncheckedColor
            End If
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    ''' <summary>A tab control that draws its own tab captions (the selected one in bold).</summary>
    Public Class swTabControl
        Inherits TabControl

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            If e.Index >= 0 AndAlso e.Index < TabPages.Count Then
                Using f As New Font(Font, If(e.Index = SelectedIndex, FontStyle.Bold, FontStyle.Regular))
                    e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds)
                    TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, f, e.Bounds, SystemColors.ControlText,
                                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                End Using
            End If
            MyBase.OnDrawItem(e)
        End Sub
    End Class

End Namespace
