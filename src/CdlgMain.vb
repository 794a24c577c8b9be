' Declares the designer-side fields of the CdlgMain form: its WithEvents controls, a few private
' Boolean flags, a ToolTip field, and the Dispose override that releases the designer's component
' container before the base form cleans up.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Imports System.Collections.Generic
Imports System.ComponentModel.Design
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Outlook
Imports System.IO
Imports ExpTreeLib
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class CdlgMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, so managed components are released
        ' then and never from the finalizer path.
        If disposing Then
            ' The container stays Nothing until the designer adds a component that needs one, so
            ' this guard stops a null reference during disposal.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in every case, including finalization, so the form's own resources
        ' are still released when the container step is skipped.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses on event procedures bind to these controls; assigning a new
    ''' control to a field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents cmdEditFavourite As System.Windows.Forms.Button
    Friend WithEvents cbIncSubfolders As System.Windows.Forms.CheckBox
    Friend WithEvents txtMailboxFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents WelsaLio_icon As System.Windows.Forms.PictureBox
    Friend WithEvents WelsaLio_iconMask As System.Windows.Forms.PictureBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents chkMFDeleteMail As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteAfterSave As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cbMFSaveAsType As System.Windows.Forms.ComboBox
    Friend WithEvents cmdUpdateLicense As System.Windows.Forms.Button
    Friend WithEvents cbSaveAttachments As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cbSaveAsType As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents grpSaveType As System.Windows.Forms.GroupBox
    Friend WithEvents cbUseFilters As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents grpMFMessageOptions As System.Windows.Forms.GroupBox
    Friend WithEvents cbMFSaveAttachments As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cbOverrideDefaultSettings As System.Windows.Forms.CheckBox
    Friend WithEvents cbCurrentFolder As System.Windows.Forms.CheckBox
    Friend WithEvents lblLT As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents chkNavigate As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' These private flags are per form instance and start as False until code sets them.
    ''' </summary>
    Private blnNoXMLFile As Boolean
    Private blnDateWasChecked As Boolean
    Private blnItemWasChecked As Boolean
    Private blnMFDateWasChecked As Boolean
    Private blnMFItemWasChecked As Boolean
    Private toolTip As ToolTip

    '10 April 2006
    'Timer for the setting the save path to avoid resetting it for inserted stores

    Public blnLoading As Boolean

End Class
