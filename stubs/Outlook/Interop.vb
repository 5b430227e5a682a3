' Stand-in for Outlook's object model as the add-in reaches it: the application, its mail windows
' (inspectors) and each window's editor, whose zoom the add-in reads and sets late bound.
Namespace Microsoft.Office.Interop.Outlook
    Public Class Application
        Implements IServiceProvider

        Public ReadOnly Property Inspectors As New Inspectors

        Private Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            Return If(serviceType Is GetType(Application), Me, Nothing)
        End Function
    End Class

    Public Class Inspectors
        Public Event NewInspector(ByVal Inspector As Inspector)

        Friend Sub Open(ByVal inspector As Inspector)
            RaiseEvent NewInspector(inspector)
        End Sub
    End Class

    ''' <summary>A mail window; its editor comes up a moment after the window opens.</summary>
    Public Class Inspector
        Private ReadOnly opened As Date = Date.Now
        Private ReadOnly uiThread As Threading.Thread = Threading.Thread.CurrentThread
        Friend ReadOnly Editor As New MailEditor

        Public ReadOnly Property WordEditor As Object
            Get
                ' Outlook's objects answer only on its UI thread, where the window was opened.
                If Threading.Thread.CurrentThread IsNot uiThread Then Throw New InvalidOperationException("Outlook's object model was called off its UI thread.")
                Return If((Date.Now - opened).TotalMilliseconds < 300, Nothing, Editor)
            End Get
        End Property
    End Class

    Public Class Explorer
    End Class
End Namespace

''' <summary>The mail window's editor: Windows(1).View.Zoom.Percentage holds its zoom.</summary>
Public Class MailEditor
    Private ReadOnly window As New EditorWindow

    Public Function Windows(ByVal index As Integer) As EditorWindow
        Return window
    End Function
End Class

Public Class EditorWindow
    Public ReadOnly View As New EditorView
End Class

Public Class EditorView
    Public ReadOnly Zoom As New EditorZoom
End Class

Public Class EditorZoom
    Public Property Percentage As Integer
End Class
