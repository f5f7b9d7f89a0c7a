' Stand-in for the AutoCAD .NET API, namespaces Autodesk.AutoCAD.Runtime (what a host needs to
' load an add-in and find its commands) and Autodesk.AutoCAD.Internal (drawing-view focus and undo
' marks, which have nothing to act on here). Written from the add-in's calls.

Namespace Autodesk.AutoCAD.Runtime

    ''' <summary>Called by the host when it loads the add-in (Initialize) and when it closes (Terminate).</summary>
    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    ''' <summary>Names the add-in's class that implements IExtensionApplication.</summary>
    <AttributeUsage(AttributeTargets.Assembly)>
    Public NotInheritable Class ExtensionApplicationAttribute
        Inherits Attribute
        Public ReadOnly Property Type As Type
        Public Sub New(type As Type)
            Me.Type = type
        End Sub
    End Class

    <Flags>
    Public Enum CommandFlags
        Modal = 0
        NoUndoMarker = 1
    End Enum

    ''' <summary>Makes a method a command that the host runs by its global name.</summary>
    <AttributeUsage(AttributeTargets.Method)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GroupName As String
        Public ReadOnly Property GlobalName As String
        Public ReadOnly Property Flags As CommandFlags
        Public Sub New(groupName As String, globalName As String, flags As CommandFlags)
            Me.GroupName = groupName
            Me.GlobalName = globalName
            Me.Flags = flags
        End Sub
    End Class

    Public Class DynamicLinker
        ''' <summary>The product's language: 1033, English (United States).</summary>
        Public ReadOnly Property ProductLcid As Integer = 1033
    End Class

    Public NotInheritable Class SystemObjects
        Public Shared ReadOnly Property DynamicLinker As New DynamicLinker
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Internal

    Public NotInheritable Class Utils
        ''' <summary>The stand-in has no drawing view to give the focus to.</summary>
        Public Shared Sub SetFocusToDwgView()
        End Sub

        ''' <summary>The stand-in keeps no undo history, so begin (True) and end (False) marks change nothing.</summary>
        Public Shared Sub SetUndoMark(flag As Boolean)
        End Sub
    End Class

End Namespace
