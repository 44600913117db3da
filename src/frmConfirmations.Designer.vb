<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfirmations
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
		InitializeForm()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents lblInfo As System.Windows.Forms.Label
	Public WithEvents lvwAppts As System.Windows.Forms.ListView
	Public WithEvents cmdDetails As System.Windows.Forms.Button
	Public WithEvents cmdAction As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents mnuAction As System.Windows.Forms.ContextMenuStrip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfirmations))
		Me.lblInfo = New System.Windows.Forms.Label
		Me.lvwAppts = New System.Windows.Forms.ListView
		Me.cmdDetails = New System.Windows.Forms.Button
		Me.cmdAction = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.mnuAction = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.SuspendLayout()
		resources.ApplyResources(Me.lblInfo, "lblInfo")
		Me.lblInfo.Name = "lblInfo"
		Me.lvwAppts.CheckBoxes = True
		Me.lvwAppts.ContextMenuStrip = Me.mnuAction
		Me.lvwAppts.FullRowSelect = True
		resources.ApplyResources(Me.lvwAppts, "lvwAppts")
		Me.lvwAppts.Name = "lvwAppts"
		Me.lvwAppts.UseCompatibleStateImageBehavior = False
		Me.lvwAppts.View = System.Windows.Forms.View.Details
		resources.ApplyResources(Me.cmdDetails, "cmdDetails")
		Me.cmdDetails.Name = "cmdDetails"
		resources.ApplyResources(Me.cmdAction, "cmdAction")
		Me.cmdAction.Name = "cmdAction"
		resources.ApplyResources(Me.cmdOK, "cmdOK")
		Me.cmdOK.Name = "cmdOK"
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		resources.ApplyResources(Me.cmdCancel, "cmdCancel")
		Me.cmdCancel.Name = "cmdCancel"
		resources.ApplyResources(Me.cmdHelp, "cmdHelp")
		Me.cmdHelp.Name = "cmdHelp"
		Me.mnuAction.Name = "mnuAction"
		Me.AcceptButton = Me.cmdOK
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.Controls.Add(Me.lblInfo)
		Me.Controls.Add(Me.lvwAppts)
		Me.Controls.Add(Me.cmdDetails)
		Me.Controls.Add(Me.cmdAction)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdHelp)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmConfirmations"
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
