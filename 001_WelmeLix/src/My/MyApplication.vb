Imports System.Reflection
Imports System.Runtime.InteropServices

' Information about this assembly is defined by the following attributes.
' Change them to the values specific to your project.

<Assembly: AssemblyTitle("WelmeLix")> 
<Assembly: AssemblyDescription("")> 
<Assembly: AssemblyCompany("Lordarix Studio")> 
<Assembly: AssemblyProduct("Lordarix Studio")> 
<Assembly: AssemblyCopyright("Lordarix Studio")> 
<Assembly: AssemblyTrademark("")> 
<Assembly: AssemblyCulture("")> 
' This sets the default COM visibility of types in the assembly to invisible.
' If you need to expose a type to COM, use <ComVisible(True)> on that type.
<Assembly: ComVisible(False)> 
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("WelmeLix.Tests")>

' The assembly version has following format :
'
' Major.Minor.Build.Revision
'
' You can specify all values by your own or you can build default build and revision
' numbers with the '*' character (the default):

<Assembly: AssemblyVersion("2.1.3.0")> 
<Assembly: AssemblyFileVersion("2.1.3.0")>
Namespace My
Partial Friend Class MyApplication

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
       Public Sub New()
        MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
        Me.IsSingleInstance = True
        Me.EnableVisualStyles = True
        Me.SaveMySettingsOnExit = False
        Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses

    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Sub OnCreateMainForm()
        Me.MainForm = My.Forms.MainForm
    End Sub
End Class
End Namespace
