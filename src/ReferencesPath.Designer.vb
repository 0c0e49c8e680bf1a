Option Strict Off
Option Explicit On
Partial Class ReferencesPath
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.Container
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents tpAllUsers As System.Windows.Forms.TabPage
	Friend WithEvents tpCurrUsers As System.Windows.Forms.TabPage
	Friend WithEvents tcAssemLoc As System.Windows.Forms.TabControl
	Friend WithEvents lblDirNameCU As System.Windows.Forms.Label
	Friend WithEvents btnAddCU As System.Windows.Forms.Button
	Friend WithEvents btnUpdateCU As System.Windows.Forms.Button
    Friend WithEvents btnGetDirNameCU As System.Windows.Forms.Button
    Friend WithEvents btnRemoveCU As System.Windows.Forms.Button
    Friend WithEvents tbDirNameCU As System.Windows.Forms.TextBox
    Friend WithEvents lblDirNameAU As System.Windows.Forms.Label
    Friend WithEvents btnAddAU As System.Windows.Forms.Button
    Friend WithEvents btnUpdateAU As System.Windows.Forms.Button
    Friend WithEvents btnGetDirNameAU As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAU As System.Windows.Forms.Button
    Friend WithEvents tbDirNameAU As System.Windows.Forms.TextBox
    Friend WithEvents ofdGetDirectory As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblRegKeyCU As System.Windows.Forms.Label
    Friend WithEvents lblRegKeyAU As System.Windows.Forms.Label
    Friend WithEvents lblRegKeyNmAU As System.Windows.Forms.Label
    Friend WithEvents lblRegKeyNmCU As System.Windows.Forms.Label
    Friend WithEvents lbRefPathsCU As System.Windows.Forms.ListBox
    Friend WithEvents lbRefPathsAU As System.Windows.Forms.ListBox
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnAddCU = New System.Windows.Forms.Button
        Me.tpCurrUsers = New System.Windows.Forms.TabPage
        Me.lblRegKeyCU = New System.Windows.Forms.Label
        Me.btnUpdateCU = New System.Windows.Forms.Button
        Me.btnGetDirNameCU = New System.Windows.Forms.Button
        Me.btnRemoveCU = New System.Windows.Forms.Button
        Me.lbRefPathsCU = New System.Windows.Forms.ListBox
        Me.tbDirNameCU = New System.Windows.Forms.TextBox
        Me.lblDirNameCU = New System.Windows.Forms.Label
        Me.lblRegKeyNmCU = New System.Windows.Forms.Label
        Me.tpAllUsers = New System.Windows.Forms.TabPage
        Me.lblRegKeyAU = New System.Windows.Forms.Label
        Me.btnAddAU = New System.Windows.Forms.Button
        Me.btnUpdateAU = New System.Windows.Forms.Button
        Me.btnGetDirNameAU = New System.Windows.Forms.Button
        Me.btnRemoveAU = New System.Windows.Forms.Button
        Me.lbRefPathsAU = New System.Windows.Forms.ListBox
        Me.tbDirNameAU = New System.Windows.Forms.TextBox
        Me.lblDirNameAU = New System.Windows.Forms.Label
        Me.lblRegKeyNmAU = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.ofdGetDirectory = New System.Windows.Forms.OpenFileDialog
        Me.tcAssemLoc = New System.Windows.Forms.TabControl
        Me.tpCurrUsers.SuspendLayout()
        Me.tpAllUsers.SuspendLayout()
        Me.tcAssemLoc.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAddCU
        '
        Me.btnAddCU.Enabled = False
        Me.btnAddCU.Location = New System.Drawing.Point(24, 64)
        Me.btnAddCU.Name = "btnAddCU"
        Me.btnAddCU.TabIndex = 5
        Me.btnAddCU.Text = "&Add"
        '
        'tpCurrUsers
        '
        Me.tpCurrUsers.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblRegKeyCU, Me.btnAddCU, Me.btnUpdateCU, Me.btnGetDirNameCU, Me.btnRemoveCU, Me.lbRefPathsCU, Me.tbDirNameCU, Me.lblDirNameCU, Me.lblRegKeyNmCU})
        Me.tpCurrUsers.Location = New System.Drawing.Point(4, 22)
        Me.tpCurrUsers.Name = "tpCurrUsers"
        Me.tpCurrUsers.Size = New System.Drawing.Size(640, 270)
        Me.tpCurrUsers.TabIndex = 1
        Me.tpCurrUsers.Text = "Current User"
        '
        'lblRegKeyCU
        '
        Me.lblRegKeyCU.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRegKeyCU.Location = New System.Drawing.Point(88, 232)
        Me.lblRegKeyCU.Name = "lblRegKeyCU"
        Me.lblRegKeyCU.Size = New System.Drawing.Size(544, 32)
        Me.lblRegKeyCU.TabIndex = 11
        '
        'btnUpdateCU
        '
        Me.btnUpdateCU.Enabled = False
        Me.btnUpdateCU.Location = New System.Drawing.Point(104, 64)
        Me.btnUpdateCU.Name = "btnUpdateCU"
        Me.btnUpdateCU.TabIndex = 6
        Me.btnUpdateCU.Text = "&Update"
        '
        'btnGetDirNameCU
        '
        Me.btnGetDirNameCU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGetDirNameCU.Location = New System.Drawing.Point(600, 40)
        Me.btnGetDirNameCU.Name = "btnGetDirNameCU"
        Me.btnGetDirNameCU.Size = New System.Drawing.Size(24, 23)
        Me.btnGetDirNameCU.TabIndex = 4
        Me.btnGetDirNameCU.Text = "..."
        '
        'btnRemoveCU
        '
        Me.btnRemoveCU.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveCU.Enabled = False
        Me.btnRemoveCU.Location = New System.Drawing.Point(24, 200)
        Me.btnRemoveCU.Name = "btnRemoveCU"
        Me.btnRemoveCU.Size = New System.Drawing.Size(75, 24)
        Me.btnRemoveCU.TabIndex = 7
        Me.btnRemoveCU.Text = "&Remove"
        '
        'lbRefPathsCU
        '
        Me.lbRefPathsCU.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbRefPathsCU.Location = New System.Drawing.Point(24, 96)
        Me.lbRefPathsCU.Name = "lbRefPathsCU"
        Me.lbRefPathsCU.Size = New System.Drawing.Size(600, 95)
        Me.lbRefPathsCU.TabIndex = 10
        '
        'tbDirNameCU
        '
        Me.tbDirNameCU.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDirNameCU.Location = New System.Drawing.Point(24, 40)
        Me.tbDirNameCU.Name = "tbDirNameCU"
        Me.tbDirNameCU.Size = New System.Drawing.Size(568, 20)
        Me.tbDirNameCU.TabIndex = 3
        Me.tbDirNameCU.Text = ""
        '
        'lblDirNameCU
        '
        Me.lblDirNameCU.Location = New System.Drawing.Point(24, 24)
        Me.lblDirNameCU.Name = "lblDirNameCU"
        Me.lblDirNameCU.Size = New System.Drawing.Size(88, 23)
        Me.lblDirNameCU.TabIndex = 1
        Me.lblDirNameCU.Text = "&Location:"
        '
        'lblRegKeyNmCU
        '
        Me.lblRegKeyNmCU.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRegKeyNmCU.Location = New System.Drawing.Point(16, 232)
        Me.lblRegKeyNmCU.Name = "lblRegKeyNmCU"
        Me.lblRegKeyNmCU.Size = New System.Drawing.Size(96, 24)
        Me.lblRegKeyNmCU.TabIndex = 12
        Me.lblRegKeyNmCU.Text = "Registry Key:"
        '
        'tpAllUsers
        '
        Me.tpAllUsers.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblRegKeyAU, Me.btnAddAU, Me.btnUpdateAU, Me.btnGetDirNameAU, Me.btnRemoveAU, Me.lbRefPathsAU, Me.tbDirNameAU, Me.lblDirNameAU, Me.lblRegKeyNmAU})
        Me.tpAllUsers.Location = New System.Drawing.Point(4, 22)
        Me.tpAllUsers.Name = "tpAllUsers"
        Me.tpAllUsers.Size = New System.Drawing.Size(640, 270)
        Me.tpAllUsers.TabIndex = 0
        Me.tpAllUsers.Text = "All Users"
        '
        'lblRegKeyAU
        '
        Me.lblRegKeyAU.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRegKeyAU.Location = New System.Drawing.Point(88, 232)
        Me.lblRegKeyAU.Name = "lblRegKeyAU"
        Me.lblRegKeyAU.Size = New System.Drawing.Size(544, 32)
        Me.lblRegKeyAU.TabIndex = 12
        '
        'btnAddAU
        '
        Me.btnAddAU.Enabled = False
        Me.btnAddAU.Location = New System.Drawing.Point(24, 64)
        Me.btnAddAU.Name = "btnAddAU"
        Me.btnAddAU.TabIndex = 5
        Me.btnAddAU.Text = "&Add"
        '
        'btnUpdateAU
        '
        Me.btnUpdateAU.Enabled = False
        Me.btnUpdateAU.Location = New System.Drawing.Point(104, 64)
        Me.btnUpdateAU.Name = "btnUpdateAU"
        Me.btnUpdateAU.TabIndex = 6
        Me.btnUpdateAU.Text = "&Update"
        '
        'btnGetDirNameAU
        '
        Me.btnGetDirNameAU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGetDirNameAU.Location = New System.Drawing.Point(600, 40)
        Me.btnGetDirNameAU.Name = "btnGetDirNameAU"
        Me.btnGetDirNameAU.Size = New System.Drawing.Size(24, 23)
        Me.btnGetDirNameAU.TabIndex = 4
        Me.btnGetDirNameAU.Text = "..."
        '
        'btnRemoveAU
        '
        Me.btnRemoveAU.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveAU.Enabled = False
        Me.btnRemoveAU.Location = New System.Drawing.Point(24, 200)
        Me.btnRemoveAU.Name = "btnRemoveAU"
        Me.btnRemoveAU.Size = New System.Drawing.Size(75, 24)
        Me.btnRemoveAU.TabIndex = 7
        Me.btnRemoveAU.Text = "&Remove"
        '
        'lbRefPathsAU
        '
        Me.lbRefPathsAU.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbRefPathsAU.Location = New System.Drawing.Point(24, 96)
        Me.lbRefPathsAU.Name = "lbRefPathsAU"
        Me.lbRefPathsAU.Size = New System.Drawing.Size(600, 95)
        Me.lbRefPathsAU.TabIndex = 10
        '
        'tbDirNameAU
        '
        Me.tbDirNameAU.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDirNameAU.Location = New System.Drawing.Point(24, 40)
        Me.tbDirNameAU.Name = "tbDirNameAU"
        Me.tbDirNameAU.Size = New System.Drawing.Size(568, 20)
        Me.tbDirNameAU.TabIndex = 3
        Me.tbDirNameAU.Text = ""
        '
        'lblDirNameAU
        '
        Me.lblDirNameAU.Location = New System.Drawing.Point(24, 24)
        Me.lblDirNameAU.Name = "lblDirNameAU"
        Me.lblDirNameAU.TabIndex = 1
        Me.lblDirNameAU.Text = "&Location:"
        '
        'lblRegKeyNmAU
        '
        Me.lblRegKeyNmAU.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRegKeyNmAU.Location = New System.Drawing.Point(16, 232)
        Me.lblRegKeyNmAU.Name = "lblRegKeyNmAU"
        Me.lblRegKeyNmAU.Size = New System.Drawing.Size(72, 23)
        Me.lblRegKeyNmAU.TabIndex = 13
        Me.lblRegKeyNmAU.Text = "Registry Key:"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(576, 312)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(496, 312)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "&OK"
        '
        'ofdGetDirectory
        '
        Me.ofdGetDirectory.CheckFileExists = False
        Me.ofdGetDirectory.Filter = "All files|*.*|Assemblies|*.dll;*.resources"
        Me.ofdGetDirectory.FilterIndex = 2
        Me.ofdGetDirectory.Title = "Select Directory"
        Me.ofdGetDirectory.ValidateNames = False
        '
        'tcAssemLoc
        '
        Me.tcAssemLoc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcAssemLoc.Controls.AddRange(New System.Windows.Forms.Control() {Me.tpAllUsers, Me.tpCurrUsers})
        Me.tcAssemLoc.Location = New System.Drawing.Point(8, 8)
        Me.tcAssemLoc.Name = "tcAssemLoc"
        Me.tcAssemLoc.SelectedIndex = 0
        Me.tcAssemLoc.Size = New System.Drawing.Size(648, 296)
        Me.tcAssemLoc.TabIndex = 11
        '
        'ReferencesPath
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 342)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tcAssemLoc, Me.btnCancel, Me.btnOK})
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(450, 300)
        Me.Name = "ReferencesPath"
        Me.Text = "References Path"
        Me.tpCurrUsers.ResumeLayout(False)
        Me.tpAllUsers.ResumeLayout(False)
        Me.tcAssemLoc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
