Option Explicit On 


Imports System.Collections
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Security.Permissions

<RunInstaller(True)> Public Class Installer1
    Inherits System.Configuration.Install.Installer

#Region " Component Designer Generated Code "

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    <SecurityPermission(SecurityAction.Demand)> _
    Public Overrides Sub Commit(ByVal savedState As IDictionary)
        Try
            ' The base commit runs first, so the script is not started if it throws.
            MyBase.Commit(savedState)
            Dim batchFile As String
            ' The script must sit beside this assembly. A missing file makes Process.Start throw;
            ' the error is only logged and installation still completes.
            batchFile = System.IO.Path.GetDirectoryName(Me.GetType().Assembly.Location) & "\WelsaLioSettings.bat"
            EventLog.WriteEntry("WelsaLio", batchFile)
            ' The started process is not waited on, so the commit finishes before the script does.
            Dim pProcess As Process = Process.Start(batchFile)

        Catch ex As Exception
            EventLog.WriteEntry("WelsaLio", ex.Message)
        End Try
    End Sub

End Class
