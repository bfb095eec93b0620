<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.dgType = New System.Windows.Forms.DataGridView
        Me.Type = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DevGUID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ProdGUID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnResourceFile = New System.Windows.Forms.Button
        Me.txtResourceFile = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.rdDevToProd = New System.Windows.Forms.RadioButton
        Me.rdProdToDev = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        CType(Me.dgType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnUpdate
        '
        Me.btnUpdate.Enabled = False
        Me.btnUpdate.Location = New System.Drawing.Point(685, 295)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(116, 34)
        Me.btnUpdate.TabIndex = 0
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'dgType
        '
        Me.dgType.AllowUserToResizeColumns = False
        Me.dgType.AllowUserToResizeRows = False
        Me.dgType.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgType.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Type, Me.DevGUID, Me.ProdGUID})
        Me.dgType.Location = New System.Drawing.Point(12, 91)
        Me.dgType.Name = "dgType"
        Me.dgType.ReadOnly = True
        Me.dgType.Size = New System.Drawing.Size(789, 186)
        Me.dgType.TabIndex = 9
        '
        'Type
        '
        Me.Type.DataPropertyName = "Type"
        Me.Type.HeaderText = "Type"
        Me.Type.Name = "Type"
        Me.Type.ReadOnly = True
        Me.Type.Width = 150
        '
        'DevGUID
        '
        Me.DevGUID.DataPropertyName = "DevGUID"
        Me.DevGUID.HeaderText = "Development GUID"
        Me.DevGUID.Name = "DevGUID"
        Me.DevGUID.ReadOnly = True
        Me.DevGUID.Width = 300
        '
        'ProdGUID
        '
        Me.ProdGUID.DataPropertyName = "ProdGUID"
        Me.ProdGUID.HeaderText = "Production GUID"
        Me.ProdGUID.Name = "ProdGUID"
        Me.ProdGUID.ReadOnly = True
        Me.ProdGUID.Width = 300
        '
        'btnResourceFile
        '
        Me.btnResourceFile.Location = New System.Drawing.Point(763, 11)
        Me.btnResourceFile.Name = "btnResourceFile"
        Me.btnResourceFile.Size = New System.Drawing.Size(33, 23)
        Me.btnResourceFile.TabIndex = 10
        Me.btnResourceFile.Text = "..."
        Me.btnResourceFile.UseVisualStyleBackColor = True
        '
        'txtResourceFile
        '
        Me.txtResourceFile.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtResourceFile.Location = New System.Drawing.Point(87, 12)
        Me.txtResourceFile.Name = "txtResourceFile"
        Me.txtResourceFile.ReadOnly = True
        Me.txtResourceFile.Size = New System.Drawing.Size(670, 20)
        Me.txtResourceFile.TabIndex = 11
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog"
        Me.OpenFileDialog1.Filter = "Infopath File|*.xsn"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Souce File"
        '
        'rdDevToProd
        '
        Me.rdDevToProd.AutoSize = True
        Me.rdDevToProd.Checked = True
        Me.rdDevToProd.Location = New System.Drawing.Point(87, 38)
        Me.rdDevToProd.Name = "rdDevToProd"
        Me.rdDevToProd.Size = New System.Drawing.Size(82, 17)
        Me.rdDevToProd.TabIndex = 18
        Me.rdDevToProd.TabStop = True
        Me.rdDevToProd.Text = "Dev -> Prod"
        Me.rdDevToProd.UseVisualStyleBackColor = True
        '
        'rdProdToDev
        '
        Me.rdProdToDev.AutoSize = True
        Me.rdProdToDev.Location = New System.Drawing.Point(190, 38)
        Me.rdProdToDev.Name = "rdProdToDev"
        Me.rdProdToDev.Size = New System.Drawing.Size(82, 17)
        Me.rdProdToDev.TabIndex = 19
        Me.rdProdToDev.Text = "Prod -> Dev"
        Me.rdProdToDev.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Configure the GUID in xml."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(-1, 319)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Build: 25052009"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(808, 341)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rdProdToDev)
        Me.Controls.Add(Me.rdDevToProd)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtResourceFile)
        Me.Controls.Add(Me.btnResourceFile)
        Me.Controls.Add(Me.dgType)
        Me.Controls.Add(Me.btnUpdate)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "InfoPath GUID Updator"
        CType(Me.dgType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents dgType As System.Windows.Forms.DataGridView
    Friend WithEvents Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DevGUID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProdGUID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnResourceFile As System.Windows.Forms.Button
    Friend WithEvents txtResourceFile As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdDevToProd As System.Windows.Forms.RadioButton
    Friend WithEvents rdProdToDev As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
