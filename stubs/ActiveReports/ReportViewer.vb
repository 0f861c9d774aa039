' Stand-in for the DataDynamics ActiveReports engine, written for LP2545 from its callers
' (the two report classes and their host forms). It is not the product.
'
' A control that shows a Document one page at a time, fitted to its width, with paging.

Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' The page is always fitted to the view's width, with paging as the only navigation. The
    ''' ActiveReports viewer also offers zoom and printing from its toolbar.
    ''' </summary>
    Public Class ReportViewer
        Inherits System.Windows.Forms.UserControl

        Private mDocument As Document
        Private mPageIndex As Integer
        Private ReadOnly mBar As New System.Windows.Forms.Panel()
        Private ReadOnly mPageLabel As New System.Windows.Forms.Label()
        Private ReadOnly mScroll As New System.Windows.Forms.Panel()
        Private ReadOnly mPicture As New System.Windows.Forms.PictureBox()

        Public Sub New()
            mScroll.Dock = System.Windows.Forms.DockStyle.Fill
            mScroll.AutoScroll = True
            mScroll.BackColor = Color.DimGray
            mPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
            mPicture.BackColor = Color.White
            mScroll.Controls.Add(mPicture)
            mBar.Dock = System.Windows.Forms.DockStyle.Top
            mBar.Height = 30
            Dim x As Integer = 4
            For Each t As String In New String() {"|<", "<", ">", ">|"}
                Dim b As New System.Windows.Forms.Button()
                b.Text = t
                b.TabStop = False
                b.SetBounds(x, 3, 40, 24)
                AddHandler b.Click, AddressOf Bar_Click
                mBar.Controls.Add(b)
                x += 44
            Next
            mPageLabel.SetBounds(x + 8, 7, 160, 20)
            mBar.Controls.Add(mPageLabel)
            Controls.Add(mScroll)
            Controls.Add(mBar)
        End Sub

        ''' <summary>The document to show, from ActiveReport.Document after Run.</summary>
        Public Property Document As Document
            Get
                Return mDocument
            End Get
            Set(ByVal value As Document)
                mDocument = value
                mPageIndex = 0
                ShowPage()
            End Set
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                If mDocument Is Nothing Then Return 0
                Return mDocument.Pages.Count
            End Get
        End Property

        ''' <summary>The page shown, from 0.</summary>
        Public Property PageIndex As Integer
            Get
                Return mPageIndex
            End Get
            Set(ByVal value As Integer)
                mPageIndex = Math.Max(0, Math.Min(value, PageCount - 1))
                ShowPage()
            End Set
        End Property

        Public Sub FirstPage()
            PageIndex = 0
        End Sub

        Public Sub PreviousPage()
            PageIndex = mPageIndex - 1
        End Sub

        Public Sub NextPage()
            PageIndex = mPageIndex + 1
        End Sub

        Public Sub LastPage()
            PageIndex = PageCount - 1
        End Sub

        Private Sub Bar_Click(ByVal sender As Object, ByVal e As EventArgs)
            Select Case DirectCast(sender, System.Windows.Forms.Button).Text
                Case "|<" : FirstPage()
                Case "<" : PreviousPage()
                Case ">" : NextPage()
                Case ">|" : LastPage()
            End Select
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
            Select Case keyData
                Case System.Windows.Forms.Keys.PageDown : NextPage() : Return True
                Case System.Windows.Forms.Keys.PageUp : PreviousPage() : Return True
                Case System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Home : FirstPage() : Return True
                Case System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.End : LastPage() : Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            FitPage()
        End Sub

        Private Sub ShowPage()
            If PageCount = 0 Then
                mPicture.Image = Nothing
                mPageLabel.Text = ""
                Exit Sub
            End If
            mPicture.Image = mDocument.Pages(mPageIndex).Image
            mPageLabel.Text = (mPageIndex + 1) & " / " & PageCount & " 頁"
            mScroll.AutoScrollPosition = New Point(0, 0)
            FitPage()
        End Sub

        ' The page fills the width of the view; taller pages scroll.
        Private Sub FitPage()
            Dim img As Image = mPicture.Image
            If img Is Nothing Then Exit Sub
            Dim w As Integer = Math.Max(100, mScroll.ClientSize.Width - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - 16)
            Dim h As Integer = CInt(CLng(w) * img.Height / img.Width)
            mPicture.SetBounds(8 + mScroll.AutoScrollPosition.X, 8 + mScroll.AutoScrollPosition.Y, w, h)
        End Sub
    End Class

End Namespace
