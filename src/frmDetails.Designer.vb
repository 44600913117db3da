<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetails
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdRLSingle As System.Windows.Forms.Button
	Public WithEvents cmdRLAll As System.Windows.Forms.Button
	Public WithEvents cmdLRSingle As System.Windows.Forms.Button
	Public WithEvents cmdLRAll As System.Windows.Forms.Button
	Public WithEvents lvwAppts As System.Windows.Forms.ListView
	Public WithEvents imlDifferences As System.Windows.Forms.ImageList
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetails))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdRLSingle = New System.Windows.Forms.Button
		Me.cmdRLAll = New System.Windows.Forms.Button
		Me.cmdLRSingle = New System.Windows.Forms.Button
		Me.cmdLRAll = New System.Windows.Forms.Button
		Me.lvwAppts = New System.Windows.Forms.ListView
		Me.imlDifferences = New System.Windows.Forms.ImageList(Me.components)
		Me.SuspendLayout()
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdOK, "cmdOK")
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		resources.ApplyResources(Me.cmdCancel, "cmdCancel")
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdHelp, "cmdHelp")
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.UseVisualStyleBackColor = False
		Me.cmdRLSingle.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdRLSingle, "cmdRLSingle")
		Me.cmdRLSingle.Name = "cmdRLSingle"
		Me.cmdRLSingle.UseVisualStyleBackColor = False
		Me.cmdRLAll.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdRLAll, "cmdRLAll")
		Me.cmdRLAll.Name = "cmdRLAll"
		Me.cmdRLAll.UseVisualStyleBackColor = False
		Me.cmdLRSingle.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdLRSingle, "cmdLRSingle")
		Me.cmdLRSingle.Name = "cmdLRSingle"
		Me.cmdLRSingle.UseVisualStyleBackColor = False
		Me.cmdLRAll.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdLRAll, "cmdLRAll")
		Me.cmdLRAll.Name = "cmdLRAll"
		Me.cmdLRAll.UseVisualStyleBackColor = False
		Me.lvwAppts.FullRowSelect = True
		resources.ApplyResources(Me.lvwAppts, "lvwAppts")
		Me.lvwAppts.MultiSelect = False
		Me.lvwAppts.Name = "lvwAppts"
		Me.lvwAppts.UseCompatibleStateImageBehavior = False
		Me.lvwAppts.View = System.Windows.Forms.View.Details
		Me.imlDifferences.ImageStream = CType(resources.GetObject("imlDifferences.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imlDifferences.TransparentColor = System.Drawing.Color.Transparent
		Me.imlDifferences.Images.SetKeyName(0, "exclam")
		Me.AcceptButton = Me.cmdOK
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdRLSingle)
		Me.Controls.Add(Me.cmdRLAll)
		Me.Controls.Add(Me.cmdLRSingle)
		Me.Controls.Add(Me.cmdLRAll)
		Me.Controls.Add(Me.lvwAppts)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDetails"
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
