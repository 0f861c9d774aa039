Namespace NnsTextBox

    ''' <summary>
    ''' Input box. In DATE mode the digits typed are shown through NnsFormat ("0000/00/00") on
    ''' leaving, and a value outside NnsMinValue..NnsMaxValue or no real date is refused with
    ''' NnsMsg while NnsExitCheck and the shared NnsExitCheckSh are on; the open bounds
    ''' 0000/00/00 and 9999/99/99 pass. Enter moves on when NnsNextFocus is set.
    ''' </summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        ''' <summary>
        ''' Text box that caps input by Shift_JIS byte count, can select all on entry and can check
        ''' and reformat an eight-digit date on leaving. Each key press rebuilds the text the key
        ''' would produce and rejects it if it is too long. On leaving, the digits are tested first
        ''' against the numeric range and then as a calendar date.
        ''' </summary>
        Public Enum CHAR_MODE
            NONE
        End Enum

        Public Enum USE_MODE
            NONE
            [DATE]
        End Enum

        ''' <summary>
        ''' Shared by every instance, so turning it off skips the date check in all boxes at once.
        ''' </summary>
        Public Shared NnsExitCheckSh As Boolean = True

        Public NnsCharMode As CHAR_MODE = CHAR_MODE.NONE
        Public NnsDecimal As Integer
        Public NnsDefault As String = ""
        Public NnsErrValue As Boolean
        Public NnsExitCheck As Boolean = True
        Public NnsFormat As String = ""
        Public NnsMaxByte As Integer = 32767
        Public NnsMaxValue As Decimal
        Public NnsMinValue As Decimal
        Public NnsMode As USE_MODE = USE_MODE.NONE
        Public NnsMsg As String = ""
        Public NnsNextFocus As Boolean
        Public NnsOnlyChar As String = ""
        Public NnsSelAll As Boolean
        Public Nnsﾏｲﾅｽ As Boolean

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then Me.SelectAll()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Me.FindForm() IsNot Nothing Then
                e.SuppressKeyPress = True
                Me.FindForm().SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            ' Control keys such as Backspace skip the byte check, so deleting is never blocked.
            If Char.IsControl(e.KeyChar) Then Exit Sub
            ' The key is appended at the end rather than at the caret, but this gives the same
            ' byte count.
            Dim strNew As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength) & e.KeyChar
            If System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strNew) > NnsMaxByte Then e.Handled = True
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            MyBase.OnValidating(e)
            If NnsMode <> USE_MODE.DATE OrElse Not NnsExitCheck OrElse Not NnsExitCheckSh Then Exit Sub
            Dim strDigits As String = Me.Text.Replace("/", "").Trim()
            Dim decValue As Decimal
            ' With the default NnsMinValue and NnsMaxValue of 0, every value except 00000000 fails
            ' this range test.
            Dim blnOK As Boolean = strDigits.Length = 8 AndAlso Decimal.TryParse(strDigits, decValue) _
                AndAlso decValue >= NnsMinValue AndAlso decValue <= NnsMaxValue
            If blnOK Then
                ' For example, 12341332 passes a wide range but is refused here because month 13
                ' does not exist.
                blnOK = strDigits = "00000000" OrElse strDigits = "99999999" OrElse
                    DateTime.TryParseExact(strDigits, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, Nothing)
                ' With NnsFormat "0000/00/00", 12340506 becomes "1234/05/06". A refused entry is
                ' left as typed.
                If blnOK Then Me.Text = Format(decValue, NnsFormat)
            End If
            If Not blnOK Then
                MsgBox(NnsMsg)
                ' Cancelling keeps the focus in this box until the entry passes or the check is
                ' turned off.
                e.Cancel = True
            End If
        End Sub

    End Class

End Namespace
