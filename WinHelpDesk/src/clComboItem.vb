''' <summary>
''' Pairs a displayed string with a separate key string; tostring returns the displayed text, which
''' a WinForms ComboBox shows for each item, while getIndex returns the key.
''' </summary>
Public Class clComboItem
    Private indexText As String = ""
    Private shownText As String = ""
    Public Sub New(ByVal _text As String, ByVal _index As String)
        shownText = _text
        indexText = _index
    End Sub
    Public Function getIndex() As String
        Return indexText
    End Function
    Public Overrides Function tostring() As String
        Return shownText
    End Function
End Class
