Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
'''--------------------------------------------------------------------------------
''' <summary>
''' clTestDriver is used to do automatic tests in GUI-responses.
''' To define a Test for a GUI with menus and edit-fields, some functions are needed
''' for GUI-Handling. This is in a separate application, that can send keystrokes into
''' a Form, click Buttons, etc.
''' This allows to simulate all steps that would otherwise be done by manual activity of 
''' a person using the Program (GUI)
''' </summary>
''' <remarks>
''' All Steps are done in a testdriver-commandfile (TestCommandFile). The file mus be a
''' plain-text-file, and is read line by line. Each line can contain one command.
''' Some Commnads like Slep or Term get active immediately, othersdirect Requests to the GUI-Object,
''' but dont give a direct response.
''' The testdriver generates a log-file, where each Command is recorded with it's Result.
''' </remarks>
'''--------------------------------------------------------------------------------
Public Class clTestDriver
    ''' <summary>
    ''' firstForm and activeForms are shared, so every driver instance and thread sees the same
    ''' list of open forms. firstForm holds the first form ever registered and is the form SndF
    ''' gives the focus to.
    ''' </summary>
    Private Shared firstForm As Form
    Private Shared activeForms As Hashtable
    ''' <summary>
    ''' The paths, file numbers and line counter belong to the instance. Start creates a new
    ''' instance for each run, so runs do not share a line count or a file number.
    ''' </summary>
    Protected testFilePath As String = ""
    Protected testFileNr As Integer
    Protected logFilePath As String = ""
    Protected logFileNr As Integer
    Protected actLineNr As Integer = 0

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Shared constructor: initializes the shared FormHashtable
    ''' </summary>
    '''-----------------------------------------------------------------------------------
    Shared Sub New()
        ' A shared constructor runs before any shared member is used. So activeForms exists
        ' even in removeForm, which does not call initHashtab itself.
        initHashtab()
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Start the Testdriver. The TestCommandFile and the Logfile can be passed as 
    ''' parameter.
    ''' </summary>
    ''' <param name="_testfilepath">complete filename for the Testcommandfile</param>
    ''' <param name="_logfilepath">complete filename for the Logfile</param>
    ''' <remarks>
    ''' Because this is initialized at application start time, it has no consequences
    ''' to this module, regardless where the call is done.
    ''' The Testdriver is started in a separate thread, so the main-thread can proceed
    ''' and build the GUI-Components. If the testdriver starts before the GUIs are
    ''' active, a sleeptime in the testcommands can be avoided.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Public Shared Sub Start(ByVal _testfilepath As String, ByVal _logfilepath As String)
        Dim driver As New clTestDriver
        driver.testFilePath = _testfilepath
        driver.logFilePath = _logfilepath
        ' The thread is not a background thread, so the process stays alive until runTest
        ' returns, even after the main form has closed.
        Dim myThread As New Threading.Thread(AddressOf driver.runTest)
        myThread.Start()
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' init the FormHashtable. The table may already exist, then nothing is done.
    ''' </summary>
    ''' <remarks>
    ''' The shared Hashtable activeForms is synchronized to allow multithreads.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Shared Sub initHashtab()
        If IsNothing(activeForms) Then
            Dim myHash As New Hashtable
            ' The Synchronized wrapper makes each single call on the table thread-safe,
            ' because forms are added from the GUI thread and looked up from the test thread.
            activeForms = Hashtable.Synchronized(myHash)
        End If
    End Sub


    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' add a Form to the Hashtable active formlist. If it is the first form, it is 
    ''' used as firstForm.Focus() to initialize the application
    ''' </summary>
    ''' <param name="_form">Form to be added to the Hashtable</param>
    ''' <remarks>
    ''' Because the table is shared, it is stored independent from the instantiations
    ''' of the clTestdriver. 
    ''' A Stack is used as table-entry, because the same form could be opened twice, 
    ''' and used for two independant tasks. The operation with twice the same form 
    ''' could happen for filling more addresses in an address list with pop-up, or if
    ''' the GUI is separatel for each client. Then the form could be open for each client
    ''' lonely.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Public Shared Sub addForm(ByVal _form As Form)
        initHashtab()
        ' Keys are stored in lower case, and findForm lowers its argument too, so a script may
        ' write a form name in any case. The key is the form's Name property, not its class
        ' name.
        Dim key As String = _form.Name
        ' A second form with the same Name is pushed onto the existing stack, and lookups
        ' reach the newest one. For example, if two forms named frmAddr are opened in a row,
        ' findForm returns the second.
        If activeForms.ContainsKey(key.ToLower) Then
            Dim myStack As Stack = CType(activeForms(key.ToLower), Stack)
            myStack.Push(_form)
        Else
            Dim myStack As New Stack
            myStack.Push(_form)
            activeForms.Add(key.ToLower, myStack)
        End If
        ' Only the first registered form is kept here. It is not replaced when later forms are
        ' added or when it is removed.
        If IsNothing(firstForm) Then
            firstForm = _form
        End If
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' remove the form from the Synchronized Hashtable activeForms
    ''' </summary>
    ''' <param name="_form">Form to be removed</param>
    ''' <remarks>
    ''' If the form is not in the hashtable, an exception is thrown.
    ''' Because a stack is used as entry to the hashtable, we need to take the top entry
    ''' of the stack from the hashtable, and push it to a temporary stack. Then we 
    ''' compare the found event with the requested form for removal. If they match, the
    ''' form is removed, and all forms wich have been removed from the hashtable are
    ''' pushed back to the hashtable.
    ''' Because a stack is used as HT-Entry, a form added later is accessable until it is
    ''' removed.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Public Shared Sub removeForm(ByVal _form As Form)
        Dim key As String = _form.Name
        ' A form must be registered with addForm before it is removed. An unknown Name throws
        ' instead of being ignored.
        If Not activeForms.ContainsKey(key.ToLower) Then
            Throw New Exception("Form not in Formlist:" + key)
        Else
            Dim myStack As Stack = CType(activeForms(key.ToLower), Stack)
            Dim oldForms As New Stack
            Dim aform As Form
            ' Forms above the one to remove are parked on oldForms and pushed back afterwards,
            ' so their order is kept. Stack A,B,C (C on top) without B gives A,C. If the form
            ' is not in the stack, Pop on the emptied stack throws InvalidOperationException
            ' before the parked forms are restored.
            Do
                aform = CType(myStack.Pop(), Form)
                If aform Is _form Then
                    Exit Do
                Else
                    oldForms.Push(aform)
                End If
            Loop
            While oldForms.Count > 0
                aform = CType(oldForms.Pop(), Form)
                myStack.Push(aform)
            End While
        End If
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' log the _msg via TdLogFull()
    ''' </summary>
    ''' <param name="_msg">logentry text</param>
    '''-----------------------------------------------------------------------------------
    Private Sub tdLog(ByVal _msg As String)
        tdLogFull("I", _msg)
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Format a line with Date, Logsev, *Test*, _msg and print it to the logfile 
    ''' </summary>
    ''' <param name="_logSev">Severity of the event. For normal log entries use I, for ERROR E</param>
    ''' <param name="_msg">logentry text</param>
    '''-----------------------------------------------------------------------------------
    Private Sub tdLogFull(ByVal _logSev As String, ByVal _msg As String)
        ' Each line reads "yyyyMMdd HHmmss.fff I *Test* message". The milliseconds separate
        ' steps that run about 200 ms apart.
        Dim logLine As String = Format(Now(), "yyyyMMdd HHmmss.fff ")
        ' Any severity other than "E" is written as "I".
        If _logSev = "E" Then
            logLine &= "E "
        Else
            logLine &= "I "
        End If
        logLine &= "*Test*"
        logLine &= " " & _msg
        ' logFileNr must already be open. runTest opens it before the first log call.
        PrintLine(logFileNr, logLine)
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Display an error-message in the log with _msg and the actual processed 
    ''' command-linenumber, and break the further processing of the testfile by throwing
    ''' an exception
    ''' </summary>
    ''' <param name="_msg">Reason for Abort</param>
    ''' <remarks>
    ''' This doesnt close the logfile and the testcommand-file.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub tdAbort(ByVal _msg As String)
        ' The line number goes only into the log. The exception message carries just _msg.
        Dim myMsg As String = _msg + " (line:" & actLineNr & ")"
        tdLogFull("E", "Abort from TestDriver: " + myMsg)
        ' tdAbort always throws, so callers need no code after it. The rest of the script is
        ' skipped and runTest's catch handles the exception.
        Throw New Exception("Abort TestDriver: " + _msg)
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Run a given testfile
    ''' </summary>
    ''' <remarks>
    ''' All excpetions a handled in this try/catch block. Afterwards the application
    ''' is closed.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub runTest()
        ' This wait gives the main thread time to create and register its forms before the
        ' first command looks them up.
        Threading.Thread.Sleep(7000)
        ' FreeFile returns a file number not yet in use. The log and the script each get their
        ' own number.
        logFileNr = FreeFile()
        ' OpenShare.Shared lets other programs read the log while the test is still writing
        ' it.
        FileOpen(logFileNr, logFilePath, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        tdLog("clTestDriver:" & testFilePath & ": Start")
        Try
            processTestFile()
            tdLog("clTestDriver:" & testFilePath & ": End (EOF)")
        Catch ex As Exception
            ' Every exception from a command ends here, including the one from tdAbort. The
            ' message box waits for a click before the application is closed.
            tdLogFull("E", "Exception in TesterMain: " & ex.ToString)
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Exception in TesterMain")
        Finally
            FileClose(logFileNr)
        End Try
        ' Reached after success and after an error, so the application shuts down whenever the
        ' script ends.
        exitApplication()

    End Sub

    ''' <summary>
    ''' Ends the application on the forms' own thread: called from the driver's thread,
    ''' Application.Exit would end only that thread's message loop (so it is under Mono).
    ''' </summary>
    Private Shared Sub exitApplication()
        If Application.OpenForms.Count > 0 Then
            Application.OpenForms(0).Invoke(New noArgsDelegate(AddressOf Application.Exit))
        Else
            Application.Exit()
        End If
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' process a testfile with all Commands
    ''' </summary>
    ''' <remarks>
    ''' The testfile is a plain text file, with Commands, one per line
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub processTestFile()

        Dim myLine As String

        testFileNr = FreeFile()
        Try
            ' Only a missing file becomes a controlled abort. Other open errors, such as a
            ' missing directory, reach runTest's catch unchanged.
            FileOpen(testFileNr, testFilePath, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Catch ex As System.IO.FileNotFoundException
            tdAbort("TestCommandFile not found: " & testFilePath)
        End Try
        Try
            While EOF(testFileNr) = False
                myLine = LineInput(testFileNr)
                ' actLineNr counts every line read, including blank and comment-only lines, so it
                ' matches the line number shown in an editor.
                actLineNr += 1
                process1Line(myLine)
            End While
        Finally
            FileClose(testFileNr)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' process 1 Line. A Line can have many sections, seperated by a |. 
    ''' </summary>
    ''' <param name="_line">The Line to be processed</param>
    ''' <remarks>
    ''' Different commands are implemented, with different parameters. Because the 
    ''' GUI-Objects are used, the names of the object als have to occure in the 
    ''' commands. The commands are:
    ''' Term: terminate the running testsession
    ''' SndF: send sequence of characters to a form
    ''' Text: set a string to a text-object (example TextBox) in a form
    ''' Cell: set a cell-value in a grid-Object
    ''' ClkB: click a Button in a form
    ''' Slep: sleep is used to wait for application-activities and needs a parameter for 
    '''        how long to sleep
    ''' Tttt: for testing: trigger the testtester with a command in the testfile.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub process1Line(ByVal _line As String)

        Dim myStrings() As String
        Dim cmd As String

        'get command from string and ignore trailing Comment
        myStrings = Split(_line, "#")
        cmd = myStrings(0).Trim
        ' Blank and comment-only lines are skipped with no log entry and no 200 ms pause.
        If cmd = "" Then
            Return
        End If
        tdLog("Testcmd: " & _line)
        'split the command into pars, seperated by |
        myStrings = Split(cmd, "|")
        Select Case myStrings(0).Trim
            Case "Term"
                ' The optional second part is logged as the reason for terminating.
                tdLog("clTestDriver: Terminated by Command  " & If(myStrings.Length > 1, myStrings(1).Trim, ""))
                exitApplication()
                ' Application.Exit does not stop this thread. The pause gives the forms time
                ' to close before the next line is read.
                Threading.Thread.Sleep(5000)
            Case "SndF" 'Send Form-Name and Form-Level String to SendKeys and simulate Typing to Form
                checkParCount(3, myStrings.Length, _line)
                doSndF(myStrings(1).Trim, myStrings(2).Trim)
            Case "Text"   'Set a Text in a Controland  Text with Form-Name, Control-Name and String
                checkParCount(4, myStrings.Length, _line)
                doText(myStrings(1).Trim, myStrings(2).Trim, myStrings(3).Trim)
            Case "Cell"
                checkParCount(6, myStrings.Length, _line)
                doCell(myStrings(1).Trim, myStrings(2).Trim, myStrings(3).Trim, myStrings(4).Trim, myStrings(5).Trim)
            Case "ClkB"   'Call a Button Click Event with Form-Name and Control-Name
                checkParCount(3, myStrings.Length, _line)
                doClkB(myStrings(1).Trim, myStrings(2).Trim)
            Case "Slep"   'Sleep the given numer of milli-sec
                checkParCount(2, myStrings.Length, _line)
                doSlep(myStrings(1).Trim)
            Case "Tttt"   'do testtestertest
                checkParCount(3, myStrings.Length, _line)
                doTttt(myStrings(1).Trim, myStrings(2).Trim)
            Case Else
                ' An unknown command word stops the whole script.
                tdAbort("IllegalCommand: " & myStrings(0).Trim & "/" & _line)
        End Select
        ' Every command is followed by this 200 ms pause, so the GUI can handle posted calls,
        ' such as the ClkB click, before the next command runs.
        Application.DoEvents()
        Threading.Thread.Sleep(200)

    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' check if the number of parameters to the speec. Testcommand has the right 
    ''' number
    ''' </summary>
    ''' <param name="_should">Number of exp. Parameters</param>
    ''' <param name="_is">Number of real Parameters</param>
    ''' <param name="_line">Commandline</param>
    ''' <remarks> if the number of real Params is less than expected, an Error is issued
    ''' The number of real Params can be more than expected, if a Comment is used at the 
    ''' end of the Line, wthout a preceding #-sign.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub checkParCount(ByVal _should As Integer, ByVal _is As Integer, ByVal _line As String)
        ' Only too few parts abort. Extra parts pass, so a trailing remark without # is
        ' tolerated.
        If _is < _should Then
            tdAbort("Not enough parameters for TestCommand: " & _line)
        End If
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Find the form for an active form by searching it in the Hashtable by the Form-Name
    ''' </summary>
    ''' <param name="_fkt">ext Function from which this request is done (for logging purposes)</param>
    ''' <param name="_form">Form to find</param>
    ''' <returns>Form or abort-Requets if form not found</returns>
    ''' <remarks>
    ''' If the Form is not in the hashtable, the controlled abort is executed.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Function findForm(ByVal _fkt As String, ByVal _form As String) As Form
        Dim myForm As Form
        ' tdAbort throws, so the Peek below runs only for a registered name.
        If Not activeForms.ContainsKey(_form.ToLower) Then
            tdAbort(_fkt & ": Form not active: " & _form)
        End If
        ' Peek returns the most recently registered form of that name. If all forms of the
        ' name were removed, the stack is empty and Peek throws InvalidOperationException
        ' instead of the controlled abort.
        myForm = CType(CType(activeForms.Item(_form.ToLower), Stack).Peek, Form)
        Return myForm
    End Function

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Find a Control in a form
    ''' </summary>
    ''' <param name="_fkt">Calling Function</param>
    ''' <param name="_form">Form where the control resides</param>
    ''' <param name="_control">Control to be found</param>
    ''' <returns>Found control, or a abort-request</returns>
    ''' <remarks>
    ''' The control is searched by comparing the Control.Name property with the requested
    ''' value. If the Control is not found, the given function is aborted.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Function findControl(ByVal _fkt As String, ByVal _form As Form, ByVal _control As String) As Control
        Dim myEl As Control
        ' Only the direct children of the form are searched. A control inside a panel or group
        ' box is not found.
        For Each myEl In _form.Controls
            ' Names are compared without regard to case.
            If myEl.Name.ToLower = _control.ToLower Then
                Return myEl
            End If
        Next myEl
        ' tdAbort always throws, so the function never ends without returning a control.
        tdAbort(_fkt & ": Control not found in form: " & _form.Name & "/" & _control)
    End Function

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' process command SndF: send Keys to form
    ''' </summary>
    ''' <param name="_form">Find form by Name</param>
    ''' <param name="_keys">Array of keys in a string</param>
    ''' <remarks>
    ''' The keystrokes are sent to the form using the SendKeys method with the flag 
    ''' SendWait. So the Application waits until the keystrokes are processed by the 
    ''' system-BIOS.
    ''' SendKeys is static so the call of the form is not relevant, as long as the form is
    ''' active.
    ''' As as formlistname, use simply the .exe statement filename, not the clas-name.
    ''' Exampnle: frmProgramm, dbprogrmmInfo:09991234
    ''' Keys are: tab:enter:esc:space:down:up:right:left and alphabetical keys and ctrl+alt+shift
    ''' if ctrl+alt+shift is pressed, the key must either be an access-key with an &amp; or 
    ''' it can be prefixed with one of the modidifiying keys, for example ^c to press 
    ''' Ctrl+c
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub doSndF(ByVal _form As String, ByVal _keys As String)
        If _keys = "" Then
            tdAbort("SndK: No keys to send")
        End If
        Dim sndForm As Form
        ' The form is looked up only so that an unregistered name aborts the script. The keys
        ' go to whichever window has the input focus.
        sndForm = findForm("SndF", _form)

        'focus the first registered form, on the forms' own thread
        Dim focusMethod As MethodInfo = firstForm.GetType.GetMethod("Focus", BindingFlags.Public Or BindingFlags.Instance)
        sndForm.Invoke(New noArgsDelegate(Sub() focusMethod.Invoke(firstForm, New Object() {})))

        Application.DoEvents()
        ' SendWait returns only after the keys have been processed, so the next command sees
        ' their effect. The keys use SendKeys syntax, for example "^c" for Ctrl+C and "{TAB}"
        ' for Tab.
        SendKeys.SendWait(_keys)

    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Process Text-Command. Set a Text in a control of a specified form
    ''' </summary>
    ''' <param name="_form">Name of form with control</param>
    ''' <param name="_control">Control Name</param>
    ''' <param name="_text">Text</param>
    ''' <remarks>
    ''' The updtae is done synchronized. If the Command is executed from another thread
    ''' than the form, in which the control resides, another exception is thrown.
    ''' This happens, when the control is to be used as sursor for a Bindingsource, that is
    ''' then activated. Sp the call to .current is posted in the thread of the form.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub doText(ByVal _form As String, ByVal _control As String, ByVal _text As String)
        Dim myForm As Form
        Dim myControl As Control
        myForm = findForm("Text", _form)
        myControl = findControl("Text", myForm, _control)
        ' Invoke runs the assignment on the form's own thread and waits for it. An exception
        ' raised by a change handler comes back here and aborts the script.
        myForm.Invoke(New setCtlTextDelegate(AddressOf setCtlText), New Object() {myControl, _text})
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Process ClkB-Command: Click-button-command
    ''' </summary>
    ''' <param name="_form">Form with button</param>
    ''' <param name="_control">Buttonname</param>
    ''' <remarks> call button.Performclick- Method in the thread of the form</remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub doClkB(ByVal _form As String, ByVal _control As String)
        Dim myForm As Form
        myForm = findForm("ClkB", _form)
        ' The name is resolved inside ctlMethod as a property of the form class, not through
        ' findControl. BeginInvoke returns at once, so a modal dialog opened by the click does
        ' not block the script. An exception from the handler is raised on the form's thread,
        ' not here.
        myForm.BeginInvoke(New ctlMethodDelegate(AddressOf ctlMethod), New Object() {myForm, _control, "performClick", New Object() {}})
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Process Cell-Command: set a value in a datagrid in the given cell
    ''' </summary>
    ''' <param name="_form">Form with Datagrid</param>
    ''' <param name="_control">Datagrid-Controllname</param>
    ''' <param name="_row">Row as String</param>
    ''' <param name="_col">Column as String with Number</param>
    ''' <param name="_text">Text to put</param>
    ''' <remarks>
    ''' The upodate is done synchronized. see description of doText above.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub doCell(ByVal _form As String, ByVal _control As String, ByVal _row As String, ByVal _col As String, ByVal _text As String)
        Dim myForm As Form
        Dim myControl As Control
        Dim myRow As Integer
        Dim myCol As Integer
        myForm = findForm("Cell", _form)
        myControl = findControl("Cell", myForm, _control)

        Try
            ' CInt rounds fractional text to the nearest even integer, so "2.5" gives 2 and
            ' "3.6" gives 4. Text that is not a number aborts the script.
            myRow = CInt(_row)
        Catch ex As Exception
            tdAbort("Cell: Illegal Row-Parameter for Cell-Command: " & _row)
        End Try
        Try
            myCol = CInt(_col)
        Catch ex As Exception
            tdAbort("Cell: Illegal Column-Parameter for Cell-Command: " & _col)
        End Try
        ' The control must be a DataGrid, because setCellTextDelegate takes a DataGrid
        ' parameter. Any other control makes the Invoke call fail.
        myForm.Invoke(New setCellTextDelegate(AddressOf setCellText), New Object() {myControl, myRow, myCol, _text})
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Sleep the given number of milliseconds
    ''' </summary>
    ''' <param name="_ms">Number of ms to sleep</param>
    ''' <remarks>
    ''' should be 200, to have enough time for event-processing
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub doSlep(ByVal _ms As String)
        Dim myTime As Integer
        Try
            myTime = CInt(_ms)
        Catch ex As Exception
            tdAbort("Slep: Illegal Time-Parameter for Sleep-Command: " & _ms)
        End Try
        ' This sleep adds to the 200 ms pause after every command. A value of -1 waits
        ' forever, and other negative values make Thread.Sleep throw.
        Threading.Thread.Sleep(myTime)
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' This Testm is for testing the testdriver itself
    ''' </summary>
    ''' <param name="_form">Form-Name with control</param>
    ''' <param name="_control">Control for click-event</param>
    ''' <remarks>
    ''' Use in Debugging with a form without activity
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Private Sub doTttt(ByVal _form As String, ByVal _control As String)
        Dim myForm As Form
        myForm = findForm("ClkB", _form)
        ' Calls OnClick of the member DataGrid1 with empty EventArgs, through the same
        ' reflection path as ClkB. Its errors are logged under the name ClkB.
        myForm.BeginInvoke(New ctlMethodDelegate(AddressOf ctlMethod), New Object() {myForm, "DataGrid1", "onClick", New Object() {New EventArgs()}})
    End Sub


    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' define a delegates for the setText and ctlMethod-functions
    ''' so setText and ctlMethod can be executed in the Thread of the form with the 
    ''' control to be updated 
    ''' </summary>
    '''-----------------------------------------------------------------------------------
    Delegate Sub setCtlTextDelegate(ByVal _cntl As System.Windows.Forms.Control, ByVal _text As String)
    Delegate Sub noArgsDelegate()
    Delegate Sub ctlMethodDelegate(ByVal _form As Form, ByVal _button As String, ByVal _method As String, ByVal _params() As Object)
    ''' <summary>
    ''' This is the Windows Forms DataGrid class, not DataGridView.
    ''' </summary>
    Delegate Sub setCellTextDelegate(ByVal _grid As DataGrid, ByVal _row As Integer, ByVal _col As Integer, ByVal _text As String)

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Set a Text in the given Control. If accessing an object like a binsdingmanager
    ''' or a datagrid (cell.value), we call the methods in the main-testdriver-thread,
    ''' because this object and it's controls only accept calls in it's own thread.
    ''' This is done by delegating the request to the form that contains the control
    ''' </summary>
    ''' <param name="_cntl"></param>
    ''' <param name="_text"></param>
    ''' <remarks>
    ''' If the change should not be done in the other thread, replace the call by the 
    ''' direct access to properties
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Public Sub setCtlText(ByVal _cntl As System.Windows.Forms.Control, ByVal _text As String)
        _cntl.Text = _text
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Call a method of a control in the Form, found by name
    ''' </summary>
    ''' <param name="_form"></param>
    ''' <param name="_button"></param>
    ''' <param name="_method"></param>
    ''' <param name="_params"></param>
    '''-----------------------------------------------------------------------------------
    Public Sub ctlMethod(ByVal _form As Form, ByVal _button As String, ByVal _method As String, ByVal _params() As Object)
        Dim myControl As Object
        ' BindingFlags.GetProperty finds properties only. Controls declared WithEvents in a
        ' Visual Basic form are properties, so they are found. IgnoreCase lets the script
        ' write the name in any case.
        myControl = _form.GetType.InvokeMember(_button, BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.GetProperty, Nothing, _form, New Object() {})

        ' The method name is matched without regard to case, so "performClick" finds
        ' PerformClick. NonPublic also reaches protected methods such as OnClick.
        myControl.GetType.InvokeMember(_method, BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.InvokeMethod, Nothing, myControl, _params)

    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Sets a value in the given datagrid to the give value. The Parameters must be
    ''' casted to integer and object, if the function is used in a delegate.
    ''' </summary>
    ''' <param name="_grid">Datagrid</param>
    ''' <param name="_row">Row</param>
    ''' <param name="_col">Column</param>
    ''' <param name="_text">New Text</param>
    ''' <remarks>
    ''' If the change should not be done in the other thread, replace the call by the 
    ''' direct access to properties
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Public Sub setCellText(ByVal _grid As DataGrid, ByVal _row As Integer, ByVal _col As Integer, ByVal _text As String)
        ' Row and column are zero-based indexes of the cell as shown in the grid.
        _grid.Item(_row, _col) = _text
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' This procedure tests the functionality of the Testdriver itself and is normally 
    ''' not used
    ''' </summary>
    ''' <remarks>
    ''' The testcommands in the system must not be used to test the test-tool
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Sub testTheTester()
        '* just for developing the TestDriver
        Threading.Thread.Sleep(3000)
        Application.DoEvents()
        Threading.Thread.Sleep(5000)
        ' Environment.Exit ends the process at once with exit code -1. It does not close the
        ' forms the way Application.Exit does.
        Environment.Exit(-1)
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' print to log
    ''' </summary>
    ''' <remarks>
    ''' The test of the testdriver is done in the testfile by calling this print to 
    ''' the logfile. If the command number is printed in the log, everything works fine.
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Public Sub myPrint()
        tdLog("myPrint running")
    End Sub

End Class
