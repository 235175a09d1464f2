<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MyAdPort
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MyAdPort))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btn_ImportGroups = New System.Windows.Forms.Button
        Me.btn_Import = New System.Windows.Forms.Button
        Me.btn_Extra = New System.Windows.Forms.Button
        Me.btn_Export = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 76)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(784, 486)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Tag = "<ignore>"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TableLayoutPanel1.BackgroundImage = CType(resources.GetObject("TableLayoutPanel1.BackgroundImage"), System.Drawing.Image)
        Me.TableLayoutPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btn_ImportGroups, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Import, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Extra, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Export, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(784, 76)
        Me.TableLayoutPanel1.TabIndex = 1
        Me.TableLayoutPanel1.Tag = "<ignore>"
        '
        'btn_ImportGroups
        '
        Me.btn_ImportGroups.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_ImportGroups.BackgroundImage = CType(resources.GetObject("btn_ImportGroups.BackgroundImage"), System.Drawing.Image)
        Me.btn_ImportGroups.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_ImportGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ImportGroups.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btn_ImportGroups.FlatAppearance.BorderSize = 0
        Me.btn_ImportGroups.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ImportGroups.FlatAppearance.MouseOverBackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ImportGroups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ImportGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ImportGroups.ForeColor = System.Drawing.Color.White
        Me.btn_ImportGroups.Image = My.Resources.Resources.Display
        Me.btn_ImportGroups.Location = New System.Drawing.Point(200, 0)
        Me.btn_ImportGroups.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_ImportGroups.Name = "btn_ImportGroups"
        Me.btn_ImportGroups.Size = New System.Drawing.Size(100, 76)
        Me.btn_ImportGroups.TabIndex = 8
        Me.btn_ImportGroups.Tag = "<LF><Extra>"
        Me.btn_ImportGroups.Text = vbCrLf & "Import Groups"
        Me.btn_ImportGroups.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_ImportGroups.UseVisualStyleBackColor = True
        '
        'btn_Import
        '
        Me.btn_Import.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_Import.BackgroundImage = CType(resources.GetObject("btn_Import.BackgroundImage"), System.Drawing.Image)
        Me.btn_Import.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_Import.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_Import.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btn_Import.FlatAppearance.BorderSize = 0
        Me.btn_Import.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RoyalBlue
        Me.btn_Import.FlatAppearance.MouseOverBackColor = System.Drawing.Color.RoyalBlue
        Me.btn_Import.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Import.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Import.ForeColor = System.Drawing.Color.White
        Me.btn_Import.Image = My.Resources.Resources.Small_Business_Resources
        Me.btn_Import.Location = New System.Drawing.Point(100, 0)
        Me.btn_Import.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_Import.Name = "btn_Import"
        Me.btn_Import.Size = New System.Drawing.Size(100, 76)
        Me.btn_Import.TabIndex = 7
        Me.btn_Import.Tag = "<LF><Import Users>"
        Me.btn_Import.Text = vbCrLf & "Import Users"
        Me.btn_Import.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_Import.UseVisualStyleBackColor = True
        '
        'btn_Extra
        '
        Me.btn_Extra.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_Extra.BackgroundImage = CType(resources.GetObject("btn_Extra.BackgroundImage"), System.Drawing.Image)
        Me.btn_Extra.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_Extra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_Extra.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btn_Extra.FlatAppearance.BorderSize = 0
        Me.btn_Extra.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RoyalBlue
        Me.btn_Extra.FlatAppearance.MouseOverBackColor = System.Drawing.Color.RoyalBlue
        Me.btn_Extra.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Extra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Extra.ForeColor = System.Drawing.Color.White
        Me.btn_Extra.Image = My.Resources.Resources.Config
        Me.btn_Extra.Location = New System.Drawing.Point(300, 0)
        Me.btn_Extra.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_Extra.Name = "btn_Extra"
        Me.btn_Extra.Size = New System.Drawing.Size(100, 76)
        Me.btn_Extra.TabIndex = 1
        Me.btn_Extra.Tag = "<LF><Albums>"
        Me.btn_Extra.Text = vbCrLf & "Extra"
        Me.btn_Extra.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_Extra.UseVisualStyleBackColor = True
        '
        'btn_Export
        '
        Me.btn_Export.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_Export.BackgroundImage = CType(resources.GetObject("btn_Export.BackgroundImage"), System.Drawing.Image)
        Me.btn_Export.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_Export.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_Export.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btn_Export.FlatAppearance.BorderSize = 0
        Me.btn_Export.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RoyalBlue
        Me.btn_Export.FlatAppearance.MouseOverBackColor = System.Drawing.Color.RoyalBlue
        Me.btn_Export.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Export.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Export.ForeColor = System.Drawing.Color.White
        Me.btn_Export.Image = My.Resources.Resources.File_Transfer
        Me.btn_Export.Location = New System.Drawing.Point(0, 0)
        Me.btn_Export.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_Export.Name = "btn_Export"
        Me.btn_Export.Size = New System.Drawing.Size(100, 76)
        Me.btn_Export.TabIndex = 0
        Me.btn_Export.Tag = "<LF><Start>"
        Me.btn_Export.Text = vbCrLf & "Export"
        Me.btn_Export.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_Export.UseVisualStyleBackColor = True
        '
        'MyAdPort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MyAdPort"
        Me.Text = "MyAdPort - vendor.example"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_Extra As System.Windows.Forms.Button
    Friend WithEvents btn_Export As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_Import As System.Windows.Forms.Button
    Friend WithEvents btn_ImportGroups As System.Windows.Forms.Button

End Class
