' Delegate signature for handlers that take a sender and AsyncCompletedEventArgs, the standard
' arguments for reporting that an asynchronous operation completed.
Imports System.ComponentModel

Friend Delegate Sub CompleteEvent(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
