' Stand-in for the Awesomium browser engine (a renderer that can't be had here): it loads no page
' and runs no script. Setting Source reports the page as loaded, and every script it is handed is
' written to standard output, as a browser's console would show it.

Namespace Awesomium.Core

    Public Enum DocumentReadyState
        Loaded
    End Enum

    Public Enum EventHandling
        Modal
    End Enum

    Public Class DocumentReadyEventArgs
        Inherits EventArgs

        Public Sub New(ByVal url As Uri, ByVal readyState As DocumentReadyState)
            Me.Url = url
            Me.ReadyState = readyState
        End Sub

        Public ReadOnly Property Url As Uri
        Public ReadOnly Property ReadyState As DocumentReadyState
    End Class

    Public Class CertificateErrorEventArgs
        Inherits EventArgs

        Public Property Ignore As Boolean
        Public Property Handled As EventHandling
    End Class
End Namespace

Namespace Awesomium.Windows.Forms

    Public Class WebControl
        Inherits Control

        Private _source As Uri

        Public Event DocumentReady As EventHandler(Of Core.DocumentReadyEventArgs)
        Public Event CertificateError As EventHandler(Of Core.CertificateErrorEventArgs)

        Public Property Source As Uri
            Get
                Return _source
            End Get
            Set(value As Uri)
                _source = value
                Console.WriteLine("WebControl: " & value.ToString())
                RaiseEvent DocumentReady(Me, New Core.DocumentReadyEventArgs(value, Core.DocumentReadyState.Loaded))
            End Set
        End Property

        Public Sub ExecuteJavascript(ByVal script As String)
            Console.WriteLine("WebControl script: " & script)
        End Sub

        Public Function ExecuteJavascriptWithResult(ByVal script As String) As Object
            Console.WriteLine("WebControl script: " & script)
            Return Nothing
        End Function
    End Class
End Namespace
