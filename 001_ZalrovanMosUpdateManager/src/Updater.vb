Imports System.Net.Cache

''' <summary>
''' Declares no members, so it holds no state and no behavior.
''' </summary>
Public Class Updater
End Class
