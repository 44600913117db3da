<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmItemDetails
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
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
	Public WithEvents _txt_1 As System.Windows.Forms.TextBox
	Public WithEvents _txt_0 As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemDetails))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me._txt_1 = New System.Windows.Forms.TextBox
		Me._txt_0 = New System.Windows.Forms.TextBox
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
		Me.TableLayoutPanel1.SuspendLayout()
		Me.SuspendLayout()
		Me._txt_1.AcceptsReturn = True
		Me._txt_1.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me._txt_1, "_txt_1")
		Me._txt_1.Name = "_txt_1"
		Me._txt_0.AcceptsReturn = True
		Me._txt_0.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me._txt_0, "_txt_0")
		Me._txt_0.Name = "_txt_0"
		resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
		Me.TableLayoutPanel1.Controls.Add(Me._txt_0, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me._txt_1, 1, 0)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.TableLayoutPanel1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmItemDetails"
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.ResumeLayout(False)
	End Sub
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
#End Region 
End Class
