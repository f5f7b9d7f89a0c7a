Imports Autodesk.AutoCAD.Runtime

<Assembly: ExtensionApplication(GetType(CyroLio.StartUp))>

Namespace CyroLio
    ''' <summary>
    ''' The add-in's start: the host calls Initialize when it loads the assembly and Terminate when
    ''' it closes.
    ''' </summary>
    Public Class StartUp
        Implements IExtensionApplication

        Public Sub Initialize() Implements IExtensionApplication.Initialize
            StartUp_Class_1.Init()
        End Sub

        Public Sub Terminate() Implements IExtensionApplication.Terminate
            StartUp_Class_1.Terminate()
        End Sub
    End Class
End Namespace
