' Stand-in for the Office and VSTO runtime types that the add-in uses: only the members it calls,
' doing what Outlook's host would do for an add-in with no task panes, form regions or cached data.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Core
    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal ribbonID As String) As String
    End Interface

    Public Interface IRibbonUI
    End Interface

    Public Interface IRibbonControl
        ReadOnly Property Id As String
        ReadOnly Property Context As Object
    End Interface
End Namespace

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime
    ''' <summary>Marks the add-in class that the host creates.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(ByVal number As Integer)
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Tools
    Public Class CustomTaskPaneCollection
        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

        Public Sub Dispose()
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Ribbon
    Public Class RibbonFactory
    End Class

    Public MustInherit Class RibbonCollectionBase
        Protected Sub New(ByVal factory As RibbonFactory)
        End Sub

        ''' <summary>The stand-in has no designer ribbons, so every window shares this collection.</summary>
        Protected Function GetRibbonContextCollection(Of T)(ByVal context As Object) As T
            Return CType(CObj(Me), T)
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Outlook
    Public Interface IFormRegion
    End Interface

    ''' <summary>The stand-in shows no form regions.</summary>
    Public MustInherit Class FormRegionCollectionBase
        Protected Sub New(ByVal list As IList(Of IFormRegion))
        End Sub
    End Class

    Public Class Factory
        Public Function GetRibbonFactory() As RibbonFactory
            Return New RibbonFactory()
        End Function

        Public Function CreateCustomTaskPaneCollection(ByVal host As Object, ByVal hostItem As Object, ByVal name As String,
                                                       ByVal cookie As String, ByVal addIn As Object) As Microsoft.Office.Tools.CustomTaskPaneCollection
            Return New Microsoft.Office.Tools.CustomTaskPaneCollection()
        End Function
    End Class

    ''' <summary>The add-in's base: the host calls Initialize, InitializeDataBindings and
    ''' FinishInitialization in that order, then OnShutdown at the end.</summary>
    Public MustInherit Class OutlookAddInBase
        Private ReadOnly serviceProvider As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(ByVal factory As Factory, ByVal serviceProvider As IServiceProvider, ByVal primaryCookie As String, ByVal identifier As String)
            Me.serviceProvider = serviceProvider
        End Sub

        ''' <summary>The stand-in caches no data, so there is no data host.</summary>
        Protected ReadOnly Property DataHost As Object
            Get
                Return Nothing
            End Get
        End Property

        Protected Friend Overridable Sub Initialize()
        End Sub

        Protected Friend Overridable Sub InitializeDataBindings()
        End Sub

        Protected Friend Overridable Sub FinishInitialization()
        End Sub

        Protected Friend Overridable Function CreateRibbonExtensibilityObject() As IRibbonExtensibility
            Return Nothing
        End Function

        Protected Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Friend Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Protected Function GetHostItem(Of T)(ByVal type As Type, ByVal name As String) As T
            Return CType(serviceProvider.GetService(type), T)
        End Function

        Protected Sub BeginInit()
        End Sub

        Protected Sub EndInit()
        End Sub

        Public Function GetFormRegions() As IList(Of IFormRegion)
            Return New List(Of IFormRegion)()
        End Function

        Public Function GetFormRegions(ByVal window As Object, ByVal collectionType As Type) As FormRegionCollectionBase
            Return CType(Activator.CreateInstance(collectionType, GetFormRegions()), FormRegionCollectionBase)
        End Function
    End Class
End Namespace
