' Starts the plug-in: Init builds the shared licence object that the palette commands later read
' through StartUp_Class_1.License. When a drawing is open, it then writes a product banner to the
' command line. It also hooks Toolbox progress bars, so that a bar shown without a parent opens as
' a modeless AutoCAD dialog.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports A = Autodesk.AutoCAD.ApplicationServices
Imports l = FENROTOR_World.License
Imports Toolbox

Namespace CyroLio
    Public Class StartUp_Class_1
        Friend Shared License As FENROTOR_World.License
        Public Shared Sub Terminate()

        End Sub


        ''' <summary>
        ''' Licence set-up always runs first; the banner needs the active document's editor, so it
        ''' is skipped when no document is open.
        ''' </summary>
        Public Shared Sub Init()
            InitializeLicense()
            If JTBW_AutoCAD.Commons1.ThisDocument IsNot Nothing Then
                ShowStartupMessage()
            End If
        End Sub

        Friend Shared Sub ShowStartupMessage()
            JTBW_AutoCAD.Commons1.ThisEditor.WriteMessage(Ln.Init_Core_msg1 & GetAssemblyInfo.ProductName & Ln.Init_Core_msg2 & GetAssemblyInfo.Version.ToString & Ln.Init_Core_msg3 & GetAssemblyInfo.CompanyName & Ln.Init_Core_msg4)
        End Sub
        Friend Shared Sub InitializeLicense()
            JTBW_AutoCAD.Commons1.Activate(Ln.Init_All_act)
            Toolbox.Commons1.Activate(Ln.Init_All_act)
            JTBW_AutoCAD.Commons2.Activate(Ln.Init_All_act)
            ' The trial is counted in days with a limit of 30, and product name and version come
            ' from this assembly's metadata.
            License = l.NewLicense(New FENROTOR_World.LicenseOptions With {.AppPath = Global.My.Application.Info.DirectoryPath, .iCode = Ln.Init_All_2, .SpecialKey = Ln.Init_All_3, .ProductName = GetAssemblyInfo.ProductName, .ProductVersion = GetAssemblyInfo.Version, .AcadAppCOM = Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication, .TrialMode = l.TrialMode.Days, .TrialLimit = 30}, Ln.Init_All_act)

            AddHandler Toolbox.ProgressionBarX.ShowWithoutParent, AddressOf db_showmyform
        End Sub
        ''' <summary>
        ''' Opens the bar only while flag is False and then sets it True through ByRef, so repeated
        ''' raises for the same bar do not open it twice.
        ''' </summary>
        Private Shared Sub db_showmyform(bar As Form, ByRef flag As Boolean)
            If flag = False Then
                A.Application.ShowModelessDialog(bar)
                flag = True
            End If
        End Sub


        Friend Shared Function GetAssemblyInfo() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
            ' A new wrapper over the executing assembly is built on each call.
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly)
        End Function

    End Class

End Namespace
