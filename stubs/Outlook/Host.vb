' Stand-in for Outlook: loads the add-in, starts it as Outlook's runtime would, shows its ribbon
' and opens mail windows on typed commands. It plays Outlook's part and no more.
Imports System.IO
Imports System.Reflection
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools.Outlook
Imports Microsoft.VisualStudio.Tools.Applications.Runtime

Public Class Host
    Implements IRibbonUI

    Private Const COMMANDS As String = "commands: open N | zoom | zoom N | click ID | quit"

    Private ReadOnly Application As New Application
    Private ReadOnly output As TextWriter
    Private addIn As OutlookAddInBase
    Private ribbon As IRibbonExtensibility
    Private ReadOnly buttons As New List(Of XElement)
    Private ReadOnly windows As New List(Of Inspector)
    ''' <summary>Outlook's UI thread, with its message loop: the add-in starts and every command runs on it.</summary>
    Private ReadOnly ui As New System.Windows.Forms.Control

    Public Sub New(ByVal addInAssembly As Assembly, ByVal output As TextWriter)
        Me.output = output
        Dim ready As New Threading.ManualResetEvent(False)
        Dim thread As New Threading.Thread(Sub()
                                               Dim handle = ui.Handle ' creating the handle ties ui to this thread, for Invoke
                                               ready.Set()
                                               System.Windows.Forms.Application.Run()
                                           End Sub) With {.IsBackground = True}
        thread.Start()
        ready.WaitOne()
        ui.Invoke(Sub() Start(addInAssembly))
    End Sub

    Private Sub Start(ByVal addInAssembly As Assembly)
        Dim addInType = addInAssembly.GetTypes().First(Function(t) t.IsDefined(GetType(StartupObjectAttribute), False))
        addIn = CType(Activator.CreateInstance(addInType, New Factory(), Application), OutlookAddInBase)
        addIn.Initialize()
        addIn.InitializeDataBindings()
        addIn.FinishInitialization()

        ribbon = addIn.CreateRibbonExtensibilityObject()
        If ribbon Is Nothing Then Return
        ' Only the Mail.Read ribbon is requested, and only once at start-up; Office calls
        ' GetCustomUI for each ribbon type as windows of that type first open.
        Dim customUI = XElement.Parse(ribbon.GetCustomUI("Microsoft.Outlook.Mail.Read"))
        Callback(customUI, "onLoad", Me)
        buttons.AddRange(customUI.Descendants().Where(Function(e) e.Name.LocalName = "button"))
        For Each button In buttons
            output.WriteLine("button {0} '{1}' {2}", button.@id, button.@label, If(Visible(button), "visible", "hidden"))
        Next
    End Sub

    ''' <summary>Runs one typed command on Outlook's UI thread; False once the add-in is shut down.</summary>
    Public Function Command(ByVal line As String) As Boolean
        Return CBool(ui.Invoke(New Func(Of Boolean)(Function() Run(line))))
    End Function

    Private Function Run(ByVal line As String) As Boolean
        Dim words = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim number As Integer
        Try
            Select Case If(words.Length > 0, words(0), "")
                Case "open"
                    If words.Length <> 2 OrElse Not Integer.TryParse(words(1), number) Then Exit Select
                    Dim window As New Inspector
                    window.Editor.Windows(1).View.Zoom.Percentage = number
                    windows.Add(window)
                    output.WriteLine("opened window {0} at {1}%", windows.Count, number)
                    Application.Inspectors.Open(window)
                    Return True
                Case "zoom"
                    If windows.Count = 0 Then
                        output.WriteLine("no window is open")
                    ElseIf words.Length = 1 Then
                        output.WriteLine("zoom {0}%", Newest.Percentage)
                    ElseIf words.Length = 2 AndAlso Integer.TryParse(words(1), number) Then
                        Newest.Percentage = number
                    Else
                        Exit Select
                    End If
                    Return True
                Case "click"
                    If words.Length <> 2 Then Exit Select
                    Dim button = buttons.FirstOrDefault(Function(b) b.@id = words(1))
                    If button Is Nothing Then
                        output.WriteLine("no button {0}", words(1))
                    ElseIf Not Visible(button) Then
                        output.WriteLine("button {0} is hidden", words(1))
                    ElseIf windows.Count = 0 Then
                        output.WriteLine("no window is open")
                    Else
                        Callback(button, "onAction", New RibbonControl(words(1), windows.Last()))
                    End If
                    Return True
                Case "quit"
                    addIn.OnShutdown()
                    output.WriteLine("add-in shut down")
                    Return False
            End Select
        Catch ex As Exception
            If TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing Then ex = ex.InnerException
            ' Add-in exceptions are printed and the host continues; Office does not show add-in
            ' errors to the user unless its option for that is turned on.
            output.WriteLine("add-in error: {0}: {1}", ex.GetType().Name, ex.Message)
            Return True
        End Try
        output.WriteLine(COMMANDS)
        Return True
    End Function

    Private ReadOnly Property Newest As EditorZoom
        Get
            Return windows.Last().Editor.Windows(1).View.Zoom
        End Get
    End Property

    Private Function Visible(ByVal button As XElement) As Boolean
        If button.@getVisible IsNot Nothing Then
            ' getVisible runs again on every check and gets a Context of Nothing. Office calls it
            ' when the control is first shown and again only after the ribbon is invalidated, and
            ' it passes the window as Context.
            Return CBool(Callback(button, "getVisible", New RibbonControl(button.@id, Nothing)))
        End If
        Return button.@visible Is Nothing OrElse CBool(button.@visible)
    End Function

    ''' <summary>Calls the ribbon's callback that the XML names in the attribute, as Office does.</summary>
    Private Function Callback(ByVal element As XElement, ByVal attribute As String, ByVal argument As Object) As Object
        Dim name = element.Attribute(attribute)?.Value
        If name Is Nothing Then Return Nothing
        Return CallByName(ribbon, name, CallType.Method, argument)
    End Function

    Private Class RibbonControl
        Implements IRibbonControl

        Public Sub New(ByVal id As String, ByVal context As Object)
            Me.Id = id
            Me.Context = context
        End Sub

        Public ReadOnly Property Id As String Implements IRibbonControl.Id
        Public ReadOnly Property Context As Object Implements IRibbonControl.Context
    End Class

    Public Shared Sub Main(ByVal args As String())
        If args.Length <> 1 Then
            Console.WriteLine("usage: Outlook.exe ADDIN.dll")
            Return
        End If
        Dim outlook As New Host(Assembly.LoadFrom(args(0)), Console.Out)
        Console.WriteLine(COMMANDS)
        Do
        Loop While outlook.Command(If(Console.ReadLine(), "quit"))
    End Sub
End Class
