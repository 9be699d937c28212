' Runs the application's startup and shutdown sequence and checks the licence. Main loads
' configuration, language strings and resources before the first log entry. It then checks the
' licence, opens the database, optionally starts the automatic test driver and blocks on the modal
' task list form. After the form closes, it closes the database and saves the user configuration.
' Any exception along this path goes to the abort handler and skips those shutdown steps.
Option Strict On
Option Explicit On 
Imports System.Windows.Forms
Imports selviLin

Module modMain
    ' Main Application general variables
    Public licName As String = ""
    ''' <summary>
    ''' Set only when no stored application key is found and a temporary licence is issued instead.
    ''' </summary>
    Public licDaysToRun As String = ""
    ''' <summary>
    ''' Set when the licence check fails with an expiry message; startup still continues after the
    ''' user is told.
    ''' </summary>
    Public licTempLicenceExpired As Boolean = False
    Public appNameLic As String = "calratorHelp"
    Public appNameShow As String = "WinHelpDesk"
    Public appVersion As String = "v1.0"
    Public betaVersion As Boolean = False
    Public betaLimit As DateTime = #10/1/2003#

    ' --------
    ' Main App
    ' --------
    <STAThread()> _
    Public Function Main(ByVal CmdArgs() As String) As Integer
        Try
            ' One time load of Configuration parameters
            modConfig.initConfig()
            ' One time load of application strings :
            modConfig.languageSet()

            modResource.resInitialize() ' One time load of resource tables.

            modLogger.logMsg(modLogger.logSeverity.sevInfo, modLogger.logClass.classNone, _
                String.Concat("klvHelp: Start ~", Format(Now(), "yyyyMMdd HHmmss.fff"), " [", String.Join(" ", Environment.GetCommandLineArgs), "]"))

            ' --- Licences ---
            initLicence()

            ' Initialize Database Tables
            modDB.initDB()

            ' Initialize any test drivers
            ' Automatic test driver
            If modCmdlTestflags.enabled_Tauto Then
                clTestDriver.Start(modCmdlTestflags.TautoCmdIn, modCmdlTestflags.TautoCmdOut)
            End If

            ' Show the main form
            Dim frmMain As frmTaskList = New frmTaskList
            frmMain.Text = Environment.UserName
            ' ShowDialog blocks until the user closes the form, so the database close and
            ' configuration save below run only afterwards.
            frmMain.ShowDialog()
            ' Test dump of the Database contents when enabled
            If modCmdlTestflags.enabled_TdmpDBe Then modDB.testDumpDB("MainEnd", "E")
            modDB.closeDB()
            modConfig.userCfgWrite()
        Catch ex As Exception
            modAbortApp.AbortApp(ex, "#errApplicationAbort", _
                "Main: " & ex.Message, Nothing, Nothing, Nothing, Nothing)
        End Try
        ' Reached on both the normal and the aborted path, and Main returns 0 either way.
        modLogger.logMsg(modLogger.logSeverity.sevInfo, modLogger.logClass.classNone, _
            "klvHelp: End ~" & Format(Now(), "yyyyMMdd HHmmss.fff"))
        Return 0
    End Function
    Public Sub initLicence()
        Try
            Dim mLic As calratorLicMgr = New calratorLicMgr(appNameLic, appVersion)
            Dim Lic As Hashtable
            ' Index 0 of the result is kept as the licence name and index 1 is passed to decoding;
            ' Nothing means no key is stored.
            Dim licAK() As String = mLic.findAppKey
            If licAK Is Nothing Then ' not found
                Lic = mLic.getAndStoreTempLic()
                licDaysToRun = CStr(Lic.Item("licDaysToRun"))
            Else ' found
                Lic = mLic.decodeAppKey(licAK(1), licAK(0))
                licName = licAK(0)
            End If
            ' Retrieve App settings Licence informations for Configuration file
            modConfig.licenceKeyCfgLoad(Lic)
        Catch ex As Exception
            If ex.Message.IndexOf("expired") > 0 Then
                licTempLicenceExpired = True
                ' Shows a message for the expired temporary licence; the configuration load above
                ' is skipped in this case.
                modMsgBoxes.MsgBox2Level(modResource.resGetString("#licTempLicenceOut", Nothing, Nothing, Nothing, Nothing, Nothing), "", Nothing, CType(0, frmCustMsgBox.Severity))
            Else
                modAbortApp.AbortApp("#licLicenceProblem", ex.Message, Nothing, Nothing, Nothing, Nothing)
            End If
        End Try
    End Sub
End Module
