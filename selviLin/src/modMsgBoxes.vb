''' <summary>
''' Routes two-level message boxes to frmCustMsgBox.show, with a main text, an optional detail text,
''' an owner window and a severity; the exception overload uses the exception's full ToString text
''' as the detail.
''' </summary>
Public Module modMsgBoxes


	Public Sub MsgBox2Level(ByVal _msgMain As String, Optional ByVal _msgDetail As String = "", Optional ByVal _ownerForm As System.Windows.Forms.IWin32Window = Nothing, Optional ByVal _sev As frmCustMsgBox.Severity = frmCustMsgBox.Severity.none)
		frmCustMsgBox.show(_msgMain, _msgDetail, Nothing, Nothing, _sev, _ownerForm)
	End Sub

	Public Sub MsgBox2Level(ByVal msg1 As String, ByVal exception As Exception, Optional ByVal _ownerForm As System.Windows.Forms.IWin32Window = Nothing, Optional ByVal _sev As frmCustMsgBox.Severity = frmCustMsgBox.Severity.none)
		MsgBox2Level(msg1, exception.ToString, _ownerForm, _sev)
	End Sub


End Module
