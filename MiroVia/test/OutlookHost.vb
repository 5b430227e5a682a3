Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' The add-in started once in the stand-in Outlook, as its start command starts it, with 150 saved
''' as the user's zoom. A person at the screen answers every message box with OK; its title and
''' text are kept in Messages.
''' </summary>
Public Class OutlookHost
    Implements IDisposable

    Private Const ZOOM_KEY As String = "Software\RalvoNex\MiroViaIn"

    Private ReadOnly output As New StringWriter
    Private ReadOnly answered As New HashSet(Of Form)
    Private ReadOnly person As Thread
    Private stopped As Boolean
    Friend ReadOnly Host As Host
    Friend ReadOnly Messages As New List(Of String)

    Public Sub New()
        Registry.CurrentUser.DeleteSubKeyTree(ZOOM_KEY, False)
        Registry.CurrentUser.CreateSubKey(ZOOM_KEY).SetValue("ZoomPercent", 150)
        person = New Thread(AddressOf AnswerMessageBoxes) With {.IsBackground = True}
        person.Start()
        Host = New Host(GetType(ThisAddIn).Assembly, TextWriter.Synchronized(output))
    End Sub

    ''' <summary>Runs a typed command and returns what the host printed for it.</summary>
    Friend Function Command(ByVal line As String) As String
        Dim start = output.ToString().Length
        Host.Command(line)
        Return output.ToString().Substring(start)
    End Function

    Friend ReadOnly Property Printed As String
        Get
            Return output.ToString()
        End Get
    End Property

    ''' <summary>Opens a window at 100% and waits until its zoom has settled.</summary>
    Friend Function OpenWindow() As Integer
        Command("open 100")
        Dim zoom = "zoom 100%"
        For i = 1 To 50
            Thread.Sleep(100)
            zoom = Command("zoom").Trim()
            If zoom <> "zoom 100%" Then Exit For
        Next
        Return Integer.Parse(zoom.Substring(5).TrimEnd("%"c))
    End Function

    Friend Shared Function SavedZoom() As Object
        Return Registry.CurrentUser.OpenSubKey(ZOOM_KEY).GetValue("ZoomPercent")
    End Function

    Private Sub AnswerMessageBoxes()
        Dim textField = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic) _
            .GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Do Until stopped
            Thread.Sleep(50)
            Dim boxes As List(Of Form)
            Try
                boxes = Application.OpenForms.Cast(Of Form)().Where(Function(f) textField.DeclaringType.IsInstanceOfType(f)).ToList()
            Catch ex As InvalidOperationException
                Continue Do ' the list of open forms changed while it was read
            End Try
            For Each box In boxes
                If Not box.Visible OrElse Not answered.Add(box) Then Continue For
                SyncLock Messages
                    Messages.Add(box.Text & ": " & CStr(textField.GetValue(box)))
                End SyncLock
                box.BeginInvoke(Sub() box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
            Next
        Loop
    End Sub

    Friend Function LastMessage() As String
        SyncLock Messages
            Return Messages.LastOrDefault()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Command("quit")
        stopped = True
        Registry.CurrentUser.DeleteSubKeyTree(ZOOM_KEY, False)
    End Sub
End Class

<CollectionDefinition("Outlook")>
Public Class OutlookCollection
    Implements ICollectionFixture(Of OutlookHost)
End Class
