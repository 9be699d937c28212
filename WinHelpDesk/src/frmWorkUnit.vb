' Dialog for creating or editing one work unit of a task, which holds work time, a title and RTF
' text in the WorkUnit table. The first constructor prepares a blank entry with work time zero.
' The second constructor loads an existing row by ID and keeps its revision. Both paths show the
' task's short text and can lock the inputs. OK either inserts a new row or updates the loaded one
' with the kept revision, and a row changed in the meantime is reported instead of saved.
Imports System.Windows.Forms
Imports selviLin
Imports selviLin.modMsgBoxes
Imports selviLin.modResource
Imports selviLin.modConst
Imports selviLin.modDB
Imports selviLin.modConfig
Imports selviLin.AppException
Imports System.Data.SqlClient


Public Class frmWorkUnit
    Inherits System.Windows.Forms.Form

#Region " Windows Form-Designer generierter Code "

    Public Sub New(ByVal _taskNr As String, ByVal _readOnly As Boolean)
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu
        myInitNew(_taskNr, _readOnly)
    End Sub

    Public Sub New(ByVal _taskNr As String, ByVal workUnitId As String, ByVal _readOnly As Boolean)
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu
        myInitExisting(_taskNr, workUnitId, _readOnly)
    End Sub

#End Region

    ''' <summary>
    ''' Only myInitNew sets this flag, and btn_Ok_Click uses it to choose between insert and update.
    ''' </summary>
    Private isNew As Boolean = False
    Private taskNr As String
    ''' <summary>
    ''' This is the revision read at load time. rowUpdate receives it with the ID, and the OK
    ''' handler catches AppExceptionRowChangedInMeantime as the conflict case.
    ''' </summary>
    Private wunRev As Int64
    Private wunWorkUnitID As String

#Region "init"
    Private Sub myInitExisting(ByVal _taskNr As String, ByVal _workUnitId As String, ByVal _readOnly As Boolean)

        'Formular initialisieren
        taskNr = _taskNr

        If _readOnly Then
            blockControlsForReadOnly()
        End If
        showTaskText()

        'hole workunit aus DB
        Dim dt As DataTable
        ' Single quotes in the ID are doubled so the ID can sit inside the quoted filter literal.
        dt = selectRows("WorkUnit", "wunWorkUnitID = '" & Replace(_workUnitId, "'", "''") & "'", "", "", "")

        'anzeigen
        If dt.Rows.Count <> 1 Then
            ' Zero rows or several rows both abort construction, and the row count is passed into
            ' the exception.
            Dim ex As New AppException("#UnableToLoadWorkUnit", _taskNr, _workUnitId, dt.Rows.Count, Nothing, Nothing)
            Throw ex
        End If

        wunWorkUnitID = _workUnitId
        wunRev = CType(dt.Rows(0)("wunRev"), Int64)
        txt_WorkTime.Text = CType(dt.Rows(0)("wunWorkTime"), String)
        txt_Title.Text = CType(dt.Rows(0)("wunTitle"), String)
        ' This reverses the sqlifyString encoding that btn_Ok_Click applies when it stores the
        ' RTF.
        rtfBox.Rtf = desqlifyString(dt.Rows(0)("wunText"))

    End Sub

    Private Sub myInitNew(ByVal _taskNr As String, ByVal _readOnly As Boolean)
        isNew = True
        taskNr = _taskNr

        ' A new entry starts at zero, so an unchanged field is saved as 0.
        txt_WorkTime.Text = "0"

        If _readOnly Then
            blockControlsForReadOnly()
        End If
        showTaskText()
    End Sub

    Private Sub showTaskText()
        'Aktuellen Ticket Kurztext holen und in Label schreiben
        Dim dt As DataTable
        dt = selectRows("Task", "tskTaskID = '" & Replace(taskNr, "'", "''") & "'", "tskShort", "", "")

        ' The code reads row 0 directly, so the task row must exist. A NULL short text falls back
        ' to a resource string.
        If Not dt.Rows(0).Item("tskShort") Is System.DBNull.Value Then
            lbl_TaskShort.Text = CStr(dt.Rows(0)("tskShort"))
        Else
            lbl_TaskShort.Text = resGetString("#noTaskShort", Nothing, Nothing, Nothing, Nothing, Nothing)
        End If


    End Sub
#End Region

    Private Sub txt_WorkTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_WorkTime.KeyPress

        'Erlaubt sind nur Ziffern (Punkte dürfen nicht eingegeben werden, und somit auch keine negativen Zahlen)
        If Not Char.IsDigit(e.KeyChar) And Not (Char.IsControl(e.KeyChar)) Then
            'Nicht erlaubte Zeichen schlucken
            e.Handled = True
        Else
            ' Control characters such as Backspace pass through, so the field can still be edited.
            e.Handled = False
        End If

    End Sub

    Private Sub btn_Ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Ok.Click

        'Save the contents of the RTF Box
        If isNew Then
            'Create DB entry
            rowInsert("WorkUnit", _
                "wunTaskID, wunWorkTime, wunTitle, wunText", _
                "'" & Replace(taskNr, "'", "''") & "', " & CLng(Val(txt_WorkTime.Text)) & ", '" & sqlifyStringLengthPreserving(txt_Title.Text) & "', '" & sqlifyString(rtfBox.Rtf) & "'")
            Me.DialogResult = DialogResult.OK

        Else
            'Update

            Try
                ' Val reads the leading number, so "12" is saved as 12 and an empty field is saved
                ' as 0.
                rowUpdate("WorkUnit", wunWorkUnitID, wunRev, "wunWorkTime=" & CLng(Val(txt_WorkTime.Text)) & _
                    ", wunTitle='" & sqlifyStringLengthPreserving(txt_Title.Text) & _
                    "', wunText='" & sqlifyString(rtfBox.Rtf) & "'")

                ' DialogResult is set only on success, so after a revision conflict the dialog
                ' stays open and shows the message.
                Me.DialogResult = DialogResult.OK

            Catch ex As AppExceptionRowChangedInMeantime
                'Show Error
                MsgBox2Level(resGetString("#errorDbRevision", Nothing, Nothing, Nothing, Nothing, Nothing), "", Nothing, frmCustMsgBox.Severity.Information)
            End Try
        End If

    End Sub

    Private Sub frmWorkUnit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = selviLin.modConfig.appIcon

    End Sub

    Private Sub blockControlsForReadOnly()
        txt_WorkTime.ReadOnly = True
        txt_Title.ReadOnly = True
        rtfBox.ReadOnly = True
    End Sub
End Class
