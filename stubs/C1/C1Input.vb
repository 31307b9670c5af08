' Stands in for ComponentOne's C1.Win.C1Input.C1NumericEdit: a TextBox holding a Decimal Value, shown
' in its FormatType (currency) and edited as a plain number. Own code, written from the callers in src/.
Namespace C1.Win.C1Input

    Public Enum FormatTypeEnum
        GeneralNumber
        Currency
    End Enum

    <Flags>
    Public Enum DropDownControlButtonFlags
        None = 0
    End Enum

    Public Class C1NumericEdit
        Inherits TextBox
        Implements ISupportInitialize

        Private _value As Decimal
        Private _format As FormatTypeEnum

        Public Sub New()
            TextAlign = HorizontalAlignment.Right
            ShowValue()
        End Sub

        ''' <summary>
        ''' Only stored. No buttons are drawn whatever the flags are, while the ComponentOne control
        ''' shows the buttons chosen here.
        ''' </summary>
        Public Property VisibleButtons As DropDownControlButtonFlags

        Public Property FormatType As FormatTypeEnum
            Get
                Return _format
            End Get
            Set(value As FormatTypeEnum)
                _format = value
                ShowValue()
            End Set
        End Property

        ''' <summary>The number entered (a Decimal; empty text gives 0).</summary>
        Public Property Value As Object
            Get
                ReadText()
                Return _value
            End Get
            Set(value As Object)
                _value = If(value Is Nothing OrElse TypeOf value Is DBNull, 0D, Convert.ToDecimal(value, CultureInfo.CurrentCulture))
                ShowValue()
            End Set
        End Property

        Private Sub ReadText()
            Dim d As Decimal
            If Text.Trim() = "" Then
                _value = 0D
            ElseIf Decimal.TryParse(Text, NumberStyles.Currency, CultureInfo.CurrentCulture, d) Then
                _value = d
            End If
        End Sub

        Private Sub ShowValue()
            If Focused Then
                Text = _value.ToString(CultureInfo.CurrentCulture)
            Else
                Text = _value.ToString(If(_format = FormatTypeEnum.Currency, "C", "G"), CultureInfo.CurrentCulture)
            End If
        End Sub

        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            If Not [ReadOnly] Then
                Text = _value.ToString(CultureInfo.CurrentCulture)
                SelectAll()
            End If
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            ReadText()
            MyBase.OnLeave(e)
            ShowValue()
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            Dim nf As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
            If Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse nf.NumberDecimalSeparator.Contains(e.KeyChar) OrElse
                    nf.NegativeSign.Contains(e.KeyChar)) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ShowValue()
        End Sub
    End Class

End Namespace
