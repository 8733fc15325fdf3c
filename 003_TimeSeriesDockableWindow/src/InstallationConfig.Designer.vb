Imports System.Configuration.Install
Imports System.Runtime.InteropServices

<System.ComponentModel.RunInstaller(True)> Partial Public Class InstallationConfig
    Inherits System.Configuration.Install.Installer

    'Installer overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        Try
            MyBase.Install(stateSaver)
            'Do additional setup here
            Dim RegService As New RegistrationServices
            If RegService.RegisterAssembly(MyBase.GetType.Assembly, AssemblyRegistrationFlags.SetCodeBase) Then
                'We are registered
            Else
                Throw New InstallException("Failed To Register for COM")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly + vbExclamation, "Error during installation")
            Throw
        End Try
    End Sub

    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        Try
            MyBase.Uninstall(savedState)
            'Do additional cleanup/uninstall here
            Dim RegService As New RegistrationServices
            If RegService.UnregisterAssembly(MyBase.GetType.Assembly) Then
                'We are unregistered
            Else
                Throw New InstallException("Failed To Unregister for COM")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly + vbExclamation, "Error during unistallation")
        End Try
    End Sub
End Class
