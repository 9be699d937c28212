Namespace calratorRTF

    ''' <summary>
    ''' The rich-text box of the ticket and work-unit forms. Rtf reads "" while the box is empty,
    ''' and setting "" empties it, so callers can compare the stored text with "". A text that is not
    ''' RTF, such as a mail-in ticket's body, is shown as plain text with its line breaks.
    ''' </summary>
    Public Class calratorRTF
        Inherits System.Windows.Forms.RichTextBox

        Public Shadows Property Rtf() As String
            Get
                If MyBase.TextLength = 0 Then Return ""
                Return MyBase.Rtf
            End Get
            Set(ByVal value As String)
                If value Is Nothing OrElse value = "" Then
                    MyBase.Clear()
                ElseIf Not value.StartsWith("{\rtf") Then
                    MyBase.Text = value
                Else
                    MyBase.Rtf = value
                End If
            End Set
        End Property

    End Class

End Namespace
