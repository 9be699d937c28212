' A modal message box form that shows a main text, an optional collapsible detail text, a title
' and an optional severity picture. The shared show method builds the form, whose constructor
' calls setContents. setContents first calls keepPositions, which records the designer layout once
' and collapses the detail area, so those sizes are taken before any text or layout changes. The
' detail button then toggles between detailView and detailHide, which swap the form height between
' a remembered large size and a small size and mark the button text with ">>" or "<<".
Option Explicit On 

Imports System.Windows.Forms
Imports System.Text.RegularExpressions

Public Class frmCustMsgBox
    '1.1.1.13854

    Public Enum Severity
        none
        Critical
        Exclamation
        Information
    End Enum

    Private textDetailStart As String = ""
    Private leftMainStart As Integer = 0
    Private widthMainStart As Integer = 0
    ''' <summary>
    ''' Form and detail-text heights from the last time the detail was open, saved by detailHide so
    ''' a resize survives collapsing and reopening.
    ''' </summary>
    Private heightLastBig As Integer = 0
    ''' <summary>
    ''' Collapsed form height, replaced by the detail text's top plus 13 in keepPositions.
    ''' </summary>
    Private heightSmall As Integer = 100
    Private heightLastBigDetailText As Integer = 0

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal _textMain As String, ByVal _textDetail As String, Optional ByVal _title As String = Nothing, Optional ByVal _icon As Icon = Nothing, Optional ByVal _sev As Severity = Severity.none)

        Me.New()

        setContents(_textMain, _textDetail, _title, _icon, _sev)

    End Sub

    Public Shared Sub show(ByVal _textMain As String, ByVal _textDetail As String, Optional ByVal _title As String = Nothing, Optional ByVal _icon As Icon = Nothing, Optional ByVal _sev As Severity = Severity.none, Optional ByVal _ownerForm As IWin32Window = Nothing)
        Dim frm As New frmCustMsgBox(_textMain, _textDetail, _title, _icon, _sev)

        ' With an owner, the form is kept off the taskbar.
        If _ownerForm IsNot Nothing Then
            frm.ShowInTaskbar = False
        End If

        frm.showDialog(_ownerForm)

    End Sub

    Private Sub showDialog(Optional ByVal _ownerForm As IWin32Window = Nothing)
        MyBase.ShowDialog(_ownerForm)
    End Sub


    Private Sub setContents(ByVal _textMain As String, ByVal _textDetail As String, Optional ByVal _title As String = Nothing, Optional ByVal _icon As Icon = Nothing, Optional ByVal _sev As Severity = Severity.none)
        Dim title As String
        Dim args() As String

        keepPositions()

        txtTextMain.Text = _textMain
        txtTextDetail.Text = _textDetail

        If _title Is Nothing Then
            ' With no title given, the form takes the running program's name from the first
            ' command-line argument.
            args = System.Environment.GetCommandLineArgs
            title = args(0)
            ' Example: "C:\apps\my.tool.exe" or "/apps/my.tool.exe" becomes "my". The path is cut
            ' up to the last backslash or slash, then everything from the first dot.
            title = Regex.Replace(title, "^.*[\\/]", "")
            title = Regex.Replace(title, "\..*$", "")
            Me.Text = title
        Else
            Me.Text = _title
        End If

        Me.Icon = _icon

        If Not _icon Is Nothing Then
            Me.Icon = _icon
        End If

        ' Critical uses image 0 and Exclamation image 1 of the image list, while Information and
        ' none both hide the picture.
        If _sev = Severity.Critical Then
            severityView(0)
        ElseIf _sev = Severity.Exclamation Then
            severityView(1)
        Else
            severityHide()
        End If

        ' A null or empty detail text hides the button, so the form stays collapsed.
        If _textDetail Is Nothing Then
            btnDetail.Visible = False
        ElseIf _textDetail = "" Then
            btnDetail.Visible = False
        End If

    End Sub

    Private Sub btnDetail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDetail.Click
        ' Text containing ">>" means collapsed, so the click expands, and detailView swaps in
        ' "<<", which no longer matches, so the next click collapses.
        If Regex.IsMatch(btnDetail.Text, ">>") Then
            detailView()
        Else
            detailHide()
        End If
    End Sub

    Private Sub detailView()
        btnDetail.Text = Regex.Replace(textDetailStart, ">>", "<<")
        Me.Height = heightLastBig
        txtTextDetail.Visible = True
        txtTextDetail.Height = heightLastBigDetailText
        Me.Refresh()
    End Sub

    Private Sub detailHide()
        btnDetail.Text = textDetailStart
        ' The current heights are read before shrinking, so a resize made while expanded is
        ' restored by the next detailView.
        heightLastBig = Me.Height
        heightLastBigDetailText = txtTextDetail.Height
        txtTextDetail.Visible = False
        Me.Height = heightSmall
        Me.Refresh()
    End Sub

    Private Sub severityView(ByVal _imageIndex As Integer)
        txtTextMain.Left = leftMainStart
        txtTextMain.Width = widthMainStart
        ctlPicSeverity.Visible = True
        ctlPicSeverity.Image = ctlImageList1.Images(_imageIndex)
    End Sub

    Private Sub severityHide()
        ' Example: with the main text at left 60 and the detail text at 12, diffLeft is 48, so the
        ' main text moves to 12 and widens by 48, filling the picture's space.
        Dim diffLeft As Integer = leftMainStart - txtTextDetail.Left
        txtTextMain.Left = txtTextDetail.Left
        txtTextMain.Width = widthMainStart + diffLeft
        ctlPicSeverity.Visible = False
    End Sub

    Private Sub keepPositions()
        ' widthMainStart is 0 only before the first call, so the layout is captured once.
        If widthMainStart = 0 Then
            leftMainStart = txtTextMain.Left
            widthMainStart = txtTextMain.Width
            textDetailStart = btnDetail.Text
            heightSmall = txtTextDetail.Top + 13

            ' The designer's expanded sizes are saved before detailHide collapses the form, then
            ' reinstated as the sizes detailView reopens to; textDetailStart must already be set
            ' because detailHide writes it to the button.
            Dim heightBig As Integer = Me.Height
            Dim heightBigDetailText As Integer = txtTextDetail.Height

            detailHide()

            Me.Height = heightSmall

            heightLastBig = heightBig
            heightLastBigDetailText = heightBigDetailText

        End If
    End Sub

End Class
