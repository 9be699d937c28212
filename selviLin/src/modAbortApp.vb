''' <summary>
''' Reports a fatal error and ends the process. It builds a message from a resource code and up to
''' five parameters, writes it to the log at error severity, shows it in a critical message box, and
''' then exits with code 1. The second overload passes Nothing for the exception, so it takes the
''' same path without exception details.
''' </summary>
Public Module modAbortApp
  Public Sub AbortApp(ByVal ex As Exception, ByVal ResCode As String, _
                      Optional ByVal par1 As String = Nothing, Optional ByVal par2 As String = Nothing, _
                      Optional ByVal par3 As String = Nothing, Optional ByVal par4 As String = Nothing, _
                      Optional ByVal par5 As String = Nothing)
    Dim myMsg As String = modResource.resGetString(ResCode, par1, par2, par3, par4, par5)
    ' When an exception is given, its full ToString text goes into both the log entry and the
    ' box's detail part; otherwise the detail part is empty.
    If Not ex Is Nothing Then
      modLogger.logMsg(modLogger.logSeverity.sevError, modLogger.logClass.classNone, myMsg & ControlChars.Lf & ex.ToString)
      modMsgBoxes.MsgBox2Level(myMsg, ex.ToString, Nothing, frmCustMsgBox.Severity.Critical)
    Else
      modLogger.logMsg(modLogger.logSeverity.sevError, modLogger.logClass.classNone, myMsg)
      modMsgBoxes.MsgBox2Level(myMsg, "", Nothing, frmCustMsgBox.Severity.Critical)
    End If
    Environment.Exit(1)
  End Sub ' AbortApp

  Public Sub AbortApp(ByVal ResCode As String, _
                      Optional ByVal par1 As String = Nothing, Optional ByVal par2 As String = Nothing, _
                      Optional ByVal par3 As String = Nothing, Optional ByVal par4 As String = Nothing, _
                      Optional ByVal par5 As String = Nothing)
    AbortApp(Nothing, ResCode, par1, par2, par3, par4, par5)
  End Sub ' AbortApp (-ex)
End Module
