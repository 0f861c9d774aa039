Namespace cntFkeyPanel

    ''' <summary>
    ''' Function-key panel: a message line, a progress bar and twelve keys. Slots 1-12 are the
    ''' plain keys, slots 13-24 the Shift page. A key whose mcntFPintF_FUNC slot is False is shown
    ''' disabled and raises nothing.
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Raised with the slot number 1-24, with the page offset already applied, and only when
        ''' that slot's mcntFPintF_FUNC flag is True.
        ''' </summary>
        Public Event cntFkey_Down(ByVal intKey As Integer)
        ''' <summary>
        ''' Raised on every mouse press (blnDown True) and release over a key, whatever its flag,
        ''' with the slot number of the page shown.
        ''' </summary>
        Public Event cntFkey_Mouse(ByVal blnDown As Boolean, ByVal intKey As Integer)

        ''' <summary>
        ''' Declared with 24, so the arrays run 0-24. Pages map keys only to slots 1-24, so slot 0
        ''' is reset but never shown.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>
        ''' Index 0 is the progress maximum and index 1 the current value. cntsubFP_Disp(6) reads
        ''' both.
        ''' </summary>
        Public mcntFPintPbar(1) As Integer

        ''' <summary>
        ''' Current page, 1 or 2. Only cntsubFP_Disp modes 1 and 2 set it, and every key-to-slot
        ''' conversion uses it.
        ''' </summary>
        Private mintPage As Integer = 1
        Private mlblMsg As New Label
        Private mpbr As New ProgressBar
        ''' <summary>
        ''' Index 0 is left unused so that the label index equals the key number 1-12.
        ''' </summary>
        Private mlblKey(12) As Label

        Public Sub New()
            Me.Size = New Size(1012, 100)
            Me.Font = New Font("ＭＳ ゴシック", 12.0!)
            mlblMsg.SetBounds(4, 4, 780, 28)
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            mlblMsg.BackColor = Color.White
            mlblMsg.TextAlign = ContentAlignment.MiddleLeft
            mpbr.SetBounds(790, 4, 216, 28)
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpbr)
            For i As Integer = 1 To 12
                ' Labels take no focus, so a click does not validate the box being edited.
                mlblKey(i) = New Label With {.Tag = i, .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleCenter}
                ' Keys are 80 wide and 84 apart, so key 12 starts at 4 + 11 * 84 = 928 and ends at
                ' 1008, inside the 1012-wide control.
                mlblKey(i).SetBounds(4 + (i - 1) * 84, 38, 80, 58)
                AddHandler mlblKey(i).MouseDown, AddressOf Key_MouseDown
                AddHandler mlblKey(i).MouseUp, AddressOf Key_MouseUp
                AddHandler mlblKey(i).Click, AddressOf Key_Click
                Me.Controls.Add(mlblKey(i))
            Next
            ' Fills every array so that a cntsubFP_Disp call made before any slot is set finds no
            ' Nothing entries.
            mcntFP_Init()
        End Sub

        ''' <summary>
        ''' Resets the data only and keeps mintPage. The screen does not change until cntsubFP_Disp
        ''' is called.
        ''' </summary>
        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = Color.LightGray
                mcntFPcolFColor(i) = Color.Black
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>1 = keys 1-12, 2 = Shift page 13-24, 5 = message line, 6 = progress bar</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintPage = intMode
                    For i As Integer = 1 To 12
                        ' Worked example: page 2, key 5 gives slot 5 + 12 = 17.
                        Dim intSlot As Integer = i + (mintPage - 1) * 12
                        mlblKey(i).Text = mcntFPstrL_NAME(intSlot) & vbCrLf & mcntFPstrB_NAME(intSlot)
                        ' Disabled slots always use fixed greys, so the configured colors appear
                        ' only while the flag is on.
                        mlblKey(i).BackColor = If(mcntFPintF_FUNC(intSlot), mcntFPcolBColor(intSlot), Color.Gainsboro)
                        mlblKey(i).ForeColor = If(mcntFPintF_FUNC(intSlot), mcntFPcolFColor(intSlot), Color.DarkGray)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    ' The maximum is floored at 1 and the value clamped into 0..Maximum. For
                    ' example, maximum 0 and value 5 give Maximum 1 and Value 1.
                    mpbr.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    mpbr.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mpbr.Maximum))
            End Select
            ' Repaints at once so messages and progress appear even while the caller keeps the UI
            ' thread busy.
            Me.Refresh()
        End Sub

        ''' <summary>Key n (1-12) of the page shown; raises cntFkey_Down when its slot is on.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' Key numbers outside 1-12 are ignored without error.
            If intKey < 1 OrElse intKey > 12 Then Exit Sub
            Dim intSlot As Integer = intKey + (mintPage - 1) * 12
            If mcntFPintF_FUNC(intSlot) Then RaiseEvent cntFkey_Down(intSlot)
        End Sub

        Private Function fncSlot(ByVal sender As Object) As Integer
            ' Tag holds the key number 1-12 set in New, and the current page turns it into slot
            ' 1-24.
            Return CInt(DirectCast(sender, Label).Tag) + (mintPage - 1) * 12
        End Function

        Private Sub Key_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            RaiseEvent cntFkey_Mouse(True, fncSlot(sender))
        End Sub

        Private Sub Key_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            RaiseEvent cntFkey_Mouse(False, fncSlot(sender))
        End Sub

        Private Sub Key_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Mouse clicks go through the same page and flag check as keyboard calls.
            cntFkey_Down_Chk(CInt(DirectCast(sender, Label).Tag))
        End Sub

    End Class

End Namespace
