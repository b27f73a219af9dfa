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
        CType(Me.grdComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstTopLevelApps
        '
        Me.lstTopLevelApps.FormattingEnabled = True
        Me.lstTopLevelApps.Location = New System.Drawing.Point(12, 34)
        Me.lstTopLevelApps.Name = "lstTopLevelApps"
        Me.lstTopLevelApps.Size = New System.Drawing.Size(328, 459)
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
        Me.lblWindowText.Location = New System.Drawing.Point(418, 29)
        Me.lblWindowText.Name = "lblWindowText"
        Me.lblWindowText.Size = New System.Drawing.Size(458, 22)
        Me.lblWindowText.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(346, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "WindowTitle"
        '
        'grdComponents
        '
        Me.grdComponents.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdComponents.Location = New System.Drawing.Point(346, 79)
        Me.grdComponents.Name = "grdComponents"
        Me.grdComponents.RowHeadersVisible = False
        Me.grdComponents.Size = New System.Drawing.Size(806, 414)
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
        Me.Label4.Location = New System.Drawing.Point(346, 63)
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
        'frmAppExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1157, 527)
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

End Class
