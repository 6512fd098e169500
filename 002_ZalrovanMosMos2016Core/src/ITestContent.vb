Imports System.IO

''' <summary>
''' This interface provides interaction with "Training Content".
''' </summary>
Public Interface ITestContent

    ''' <summary>
    ''' Gets the test mode.
    ''' </summary>
    ReadOnly Property TestMode As TestMode

    ''' <summary>
    ''' Gets or sets the current file.
    ''' </summary>
    Property CurrentFile As FileInfo

    ''' <summary>
    ''' Gets or sets the current files.
    ''' </summary>
    Property CurrentSubFiles As List(Of FileInfo)

    ''' <summary>
    ''' Gets or sets the current subdirectory files.
    ''' </summary>
    Property CurrentSavedFiles As List(Of FileInfo)

    ''' <summary>
    ''' Flag whether or not the backup of Office UI setting is already ended.
    ''' </summary>
    Property IsAlreadyBackupOfficeUiSettings As Boolean

End Interface
