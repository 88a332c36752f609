Namespace CustomTypes.Enumerations

#Region "Application Modes Enumerations"
''' <summary>
''' NONE: is a temp mode
''' </summary>
    Public Enum enumApplicationMode
        ModeNone
        ModeClient
        ModeServer
        ModeStandalone
    End Enum
#End Region

#Region "Exception Handling Enumerations"
    ''' <summary>
    ''' Severity passed to ExceptionManager.HandleException: the directory helpers pass Critical and
    ''' the file create and delete helpers pass Terminate.
    ''' </summary>
    Public Enum enumExceptionType
        Terminate
        Critical
        Trivial
        SystemError
    End Enum
#End Region

# Region "Network Status Enumerations"
    Public Enum enumNetworkStatus
        Connected
        NotConnected
    End Enum
# End Region

#Region "Groove Item Types"
    Public Enum enumGrooveItemTypes
        Message
        Attachment
        Form
        Form2
        File
        Discussion
        Calendar
        Contact
    End Enum
#End Region

#Region "System Folders Enumeration"
    Public Enum enumSystemFolder
        ApplicationData
        UserData
        ApplicationLogs
        Attachments
        EntityStore
    End Enum
#End Region

#Region "Work State Enumeration"
    ''' <summary>
    ''' Result code of the file system helpers. Complete covers both real work and nothing-to-do
    ''' cases, so callers cannot tell a newly created directory from an existing one. Exception
    ''' marks a caught error, and InComplete marks a failed binary save.
    ''' </summary>
    Public Enum enumWorkState
        InComplete
        Complete
        Exception
        Success
        ItemSelect
    End Enum
#End Region

End Namespace
