''' <summary>
''' This enum provides types of messages.
''' </summary>
Friend Enum MessageTypes

    ''' <summary>
    ''' Arrived at time limit
    ''' </summary>
    MessageArrivedAtTimeLimit = 0

    ''' <summary>
    ''' Arrived at time limit with dialog close
    ''' </summary>
    MessageArrivedAtTimeLimitWithDialogClose = 1

    ''' <summary>
    ''' Could not end Office application
    ''' </summary>
    MessageCouldNotEndOfficeApplication = 2

    ''' <summary>
    ''' Could not end sub application
    ''' </summary>
    MessageCouldNotEndSubApplication = 3

    ''' <summary>
    ''' Double boot
    ''' </summary>
    MessageDoubleBoot = 4

    ''' <summary>
    ''' Office application is already running
    ''' </summary>
    MessageIsAlreadyRunOfficeApplication = 5

    ''' <summary>
    ''' Sub application is already running
    ''' </summary>
    MessageIsAlreadyRunSubApplication = 6

    ''' <summary>
    ''' Office application is not installed
    ''' </summary>
    MessageIsNotInstalledOfficeApplication = 7

    ''' <summary>
    ''' Office dialog is open
    ''' </summary>
    MessageOfficeDialogIsOpen = 8

    ''' <summary>
    ''' Office dialog is open and time limit
    ''' </summary>
    MessageOfficeDialogIsOpenAndTimeLimit = 9

    ''' <summary>
    ''' Test file is used
    ''' </summary>
    MessageTestFileUsed = 10

End Enum
