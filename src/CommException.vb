Imports Microsoft.VisualBasic
Imports System

''' <summary>
''' Carries communication failures; Reason becomes the exception's Message text.
''' </summary>
Friend Class CommException : Inherits System.ApplicationException
    Public Sub New(ByVal Reason As String)
        ' pass the message to the base class
        MyBase.New(Reason)
    End Sub
End Class
