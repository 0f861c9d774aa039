Namespace cntHaedPanel

    ''' <summary>
    ''' Head panel. mcntHP_NAME: 0 title, 1 company / user name, 2 version, 3-4 store caption and
    ''' number, 5-6 terminal, 7-8 staff caption and code, 9 staff name, 11 printer.
    ''' </summary>
    Public Class cntHeadPanel
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Indexes 0-11 follow the captions in the class summary. Index 10's label gets zero
        ''' bounds, so text put there is not seen.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        Private mlbl(11) As Label

        Public Sub New()
            Me.Size = New Size(1012, 96)
            Me.Font = New Font("ＭＳ ゴシック", 11.0!)
            ' One rectangle per mcntHP_NAME index, in the same order, with index 10 empty.
            Dim rect() As Rectangle = {New Rectangle(300, 8, 412, 34), New Rectangle(8, 8, 280, 20),
                New Rectangle(880, 8, 124, 20), New Rectangle(300, 70, 80, 20), New Rectangle(380, 70, 60, 20),
                New Rectangle(450, 70, 80, 20), New Rectangle(530, 70, 60, 20), New Rectangle(600, 70, 70, 20),
                New Rectangle(670, 70, 70, 20), New Rectangle(740, 70, 260, 20), New Rectangle(0, 0, 0, 0),
                New Rectangle(8, 70, 280, 20)}
            For i As Integer = 0 To 11
                mlbl(i) = New Label With {.Bounds = rect(i), .AutoSize = False}
                Me.Controls.Add(mlbl(i))
            Next
            mlbl(0).Font = New Font("ＭＳ ゴシック", 20.0!, FontStyle.Bold)
            mlbl(0).TextAlign = ContentAlignment.MiddleCenter
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        ''' <summary>
        ''' Setting mcntHP_NAME does not update the labels, so callers must call this afterwards.
        ''' </summary>
        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                mlbl(i).Text = mcntHP_NAME(i)
            Next
        End Sub

    End Class

End Namespace
