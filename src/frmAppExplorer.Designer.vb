<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAppExplorer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAppExplorer))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lstTopLevelApps = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblHandle = New System.Windows.Forms.Label
        Me.lblWindowText = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.grdComponents = New System.Windows.Forms.DataGridView
        Me.lblClass = New System.Windows.Forms.Label
        Me.btnSaveReport = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lstAppWindows = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblSubWindowText = New System.Windows.Forms.Label
        Me.lblSubHandle = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtNestedLevels = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        CType(Me.grdComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        '
        'lstTopLevelApps
        '
        Me.lstTopLevelApps.FormattingEnabled = True
        Me.lstTopLevelApps.Location = New System.Drawing.Point(12, 34)
        Me.lstTopLevelApps.Name = "lstTopLevelApps"
        Me.lstTopLevelApps.Size = New System.Drawing.Size(328, 238)
        Me.lstTopLevelApps.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(911, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Handle"
        '
        'lblHandle
        '
        Me.lblHandle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHandle.Location = New System.Drawing.Point(958, 29)
        Me.lblHandle.Name = "lblHandle"
        Me.lblHandle.Size = New System.Drawing.Size(169, 22)
        Me.lblHandle.TabIndex = 3
        '
        'lblWindowText
        '
        Me.lblWindowText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWindowText.Location = New System.Drawing.Point(454, 29)
        Me.lblWindowText.Name = "lblWindowText"
        Me.lblWindowText.Size = New System.Drawing.Size(422, 22)
        Me.lblWindowText.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(346, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Main WindowTitle"
        '
        'grdComponents
        '
        Me.grdComponents.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdComponents.Location = New System.Drawing.Point(346, 110)
        Me.grdComponents.Name = "grdComponents"
        Me.grdComponents.RowHeadersVisible = False
        Me.grdComponents.Size = New System.Drawing.Size(806, 383)
        Me.grdComponents.TabIndex = 6
        '
        'lblClass
        '
        Me.lblClass.AutoSize = True
        Me.lblClass.Location = New System.Drawing.Point(729, 51)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.Size = New System.Drawing.Size(39, 13)
        Me.lblClass.TabIndex = 7
        Me.lblClass.Text = "Label2"
        Me.lblClass.Visible = False
        '
        'btnSaveReport
        '
        Me.btnSaveReport.Location = New System.Drawing.Point(1019, 499)
        Me.btnSaveReport.Name = "btnSaveReport"
        Me.btnSaveReport.Size = New System.Drawing.Size(133, 21)
        Me.btnSaveReport.TabIndex = 8
        Me.btnSaveReport.Text = "Save Report"
        Me.btnSaveReport.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(261, 12)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(79, 22)
        Me.btnRefresh.TabIndex = 9
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "List of running Applications"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(346, 94)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(184, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "List of controls in selected Application"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(343, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Selected application details"
        '
        'lstAppWindows
        '
        Me.lstAppWindows.FormattingEnabled = True
        Me.lstAppWindows.Location = New System.Drawing.Point(12, 298)
        Me.lstAppWindows.Name = "lstAppWindows"
        Me.lstAppWindows.Size = New System.Drawing.Size(327, 186)
        Me.lstAppWindows.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 279)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(164, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "List Of Windows for selected App"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(346, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "WindowTitle"
        '
        'lblSubWindowText
        '
        Me.lblSubWindowText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSubWindowText.Location = New System.Drawing.Point(454, 64)
        Me.lblSubWindowText.Name = "lblSubWindowText"
        Me.lblSubWindowText.Size = New System.Drawing.Size(422, 22)
        Me.lblSubWindowText.TabIndex = 17
        '
        'lblSubHandle
        '
        Me.lblSubHandle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSubHandle.Location = New System.Drawing.Point(958, 64)
        Me.lblSubHandle.Name = "lblSubHandle"
        Me.lblSubHandle.Size = New System.Drawing.Size(169, 22)
        Me.lblSubHandle.TabIndex = 16
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(911, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Handle"
        '
        'txtNestedLevels
        '
        Me.txtNestedLevels.Location = New System.Drawing.Point(192, 490)
        Me.txtNestedLevels.Name = "txtNestedLevels"
        Me.txtNestedLevels.Size = New System.Drawing.Size(27, 20)
        Me.txtNestedLevels.TabIndex = 19
        Me.txtNestedLevels.Text = "75"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 490)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Maximum nested Levels"
        '
        'frmAppExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1157, 527)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtNestedLevels)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblSubWindowText)
        Me.Controls.Add(Me.lblSubHandle)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lstAppWindows)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnSaveReport)
        Me.Controls.Add(Me.lblClass)
        Me.Controls.Add(Me.grdComponents)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblWindowText)
        Me.Controls.Add(Me.lblHandle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstTopLevelApps)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmAppExplorer"
        Me.Text = "BraleZo Application Explorer"
        CType(Me.grdComponents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lstTopLevelApps As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblHandle As System.Windows.Forms.Label
    Friend WithEvents lblWindowText As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grdComponents As System.Windows.Forms.DataGridView
    Friend WithEvents lblClass As System.Windows.Forms.Label
    Friend WithEvents btnSaveReport As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lstAppWindows As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblSubWindowText As System.Windows.Forms.Label
    Friend WithEvents lblSubHandle As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtNestedLevels As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
