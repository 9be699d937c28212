'-----------------------------------------------------------------------------------
''' <summary>
''' basic class for all exceptions that occur normally and therefor are catched 
''' and reported to the useer
''' </summary>
''' <remarks>
''' in the class all exceptions defined for the application will be stored,
''' the messagetext for the error can be read at runtime
''' so the user of the system can see at runtime, which tables and columns are used,
''' and can define indexes for fast access
''' </remarks>
'''-----------------------------------------------------------------------------------
Public Class AppException
    Inherits System.Exception

    'base-constructor, called by all constructors of the root-class Exception
    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' The fundamental constructor, called directly by the other constructors
    ''' </summary>
    ''' <param name="resCode"></param>
    ''' <param name="par1"></param>
    ''' <param name="par2"></param>
    ''' <param name="par3"></param>
    ''' <param name="par4"></param>
    ''' <param name="par5"></param>
    ''' <remarks>
    ''' for expanation of the default-constructor see following constructor
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Public Sub New(ByVal resCode As String, _
                    Optional ByVal par1 As String = Nothing, Optional ByVal par2 As String = Nothing, _
                    Optional ByVal par3 As String = Nothing, Optional ByVal par4 As String = Nothing, Optional ByVal par5 As String = Nothing)
        ' The message text is built by resGetString before the base Exception is created, so
        ' Message is fixed at construction. Parameters not passed are handed on as Nothing.
        ' Every derived class passes its own resource code through here.
        MyBase.New(resGetString(resCode, par1, par2, par3, par4, par5))
    End Sub

    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Constructor with an exceptionCode and a varying set of optional message-params
    ''' and with the possibility to insert a innerException
    ''' normally a standard exception from the system or another runtime library 
    ''' </summary>
    ''' <param name="innerException"></param>
    ''' <param name="resCode"></param>
    ''' <param name="par1"></param>
    ''' <param name="par2"></param>
    ''' <param name="par3"></param>
    ''' <param name="par4"></param>
    ''' <param name="par5"></param>
    ''' <remarks>
    ''' As in the other constructors, the resCode contains the 
    ''' Example: Throw New AppException("#errUniQueIndex","Name",defaultConnection,"tabCustomer","nameIdx")
    ''' If the resCode contains a %1 up to %5 as placeholder for a parameter, this 
    ''' values are replaced by the given parameters.
    ''' Additionally %m in the same way contains the first part of the exception-message
    ''' from an innerexception.
    ''' The message-text is stored in the ressourceCalratorDefaultRes.xml and can be translated
    ''' to other languages in separate files
    ''' </remarks>
    '''-----------------------------------------------------------------------------------
    Public Sub New(ByVal innerException As Exception, ByVal resCode As String, _
                    Optional ByVal par1 As String = Nothing, Optional ByVal par2 As String = Nothing, _
                    Optional ByVal par3 As String = Nothing, Optional ByVal par4 As String = Nothing, Optional ByVal par5 As String = Nothing)
        ' Works as the constructor above, and also keeps innerException as InnerException, so
        ' the original error and its stack trace stay available to the handler.
        MyBase.New(resGetString(resCode, par1, par2, par3, par4, par5), innerException)
    End Sub

End Class

''' <summary>
''' Specialclass for new/changed Rows already updated by another User or Tranaction
''' </summary>
''' <remarks>
''' Example: AppExceptionRowChangedInMeantime("rowId", "123") => 'row rowId:123 changed in meantime'
''' </remarks>
Public Class AppExceptionRowChangedInMeantime
    Inherits AppException

    'base-constructor, see AppException
    Public Sub New(Optional ByVal par1 As String = Nothing, _
                    Optional ByVal par2 As String = Nothing, Optional ByVal par3 As String = Nothing, Optional ByVal par4 As String = Nothing, Optional ByVal par5 As String = Nothing)
        ' The resource code is fixed, so callers pass only the values to fill into the
        ' message, for example a column name and a row key.
        MyBase.New("#errDbRowChangedInMeantime", par1, par2, par3, par4, par5)
    End Sub

    'other constructor, see AppException
    Public Sub New(ByVal innerException As Exception, Optional ByVal par1 As String = Nothing, _
                    Optional ByVal par2 As String = Nothing, Optional ByVal par3 As String = Nothing, Optional ByVal par4 As String = Nothing, Optional ByVal par5 As String = Nothing)
        ' Keeps the caught exception as InnerException. The message comes from the same fixed
        ' resource code as the constructor above.
        MyBase.New(innerException, "#errDbRowChangedInMeantime", par1, par2, par3, par4, par5)
    End Sub

End Class
