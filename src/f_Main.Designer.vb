<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_Main))
        Me.pnl_Header = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tb_Domain = New System.Windows.Forms.TextBox()
        Me.btn_AbortScan = New System.Windows.Forms.Button()
        Me.lbl_LogoMessageBox = New System.Windows.Forms.Label()
        Me.tb_Welcome = New System.Windows.Forms.TextBox()
        Me.btn_Retrieve_Users = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tb_LDAP_Password = New System.Windows.Forms.TextBox()
        Me.tb_LDAP_Username = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pb_Progress = New System.Windows.Forms.ProgressBar()
        Me.tb_Retrieval_Result = New System.Windows.Forms.TextBox()
        Me.tb_HeaderDescription = New System.Windows.Forms.TextBox()
        Me.btn_Results_Copy_All = New System.Windows.Forms.Button()
        Me.lbl_CopyPasteResults = New System.Windows.Forms.Label()
        Me.pnl_Header.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnl_Header
        '
        Me.pnl_Header.BackColor = System.Drawing.Color.White
        Me.pnl_Header.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_Header.Controls.Add(Me.Label1)
        Me.pnl_Header.Controls.Add(Me.tb_Domain)
        Me.pnl_Header.Controls.Add(Me.btn_AbortScan)
        Me.pnl_Header.Controls.Add(Me.lbl_LogoMessageBox)
        Me.pnl_Header.Controls.Add(Me.tb_Welcome)
        Me.pnl_Header.Controls.Add(Me.btn_Retrieve_Users)
        Me.pnl_Header.Controls.Add(Me.Label5)
        Me.pnl_Header.Controls.Add(Me.Label4)
        Me.pnl_Header.Controls.Add(Me.Label3)
        Me.pnl_Header.Controls.Add(Me.Label2)
        Me.pnl_Header.Controls.Add(Me.tb_LDAP_Password)
        Me.pnl_Header.Controls.Add(Me.tb_LDAP_Username)
        Me.pnl_Header.Controls.Add(Me.PictureBox1)
        Me.pnl_Header.Location = New System.Drawing.Point(12, 12)
        Me.pnl_Header.Name = "pnl_Header"
        Me.pnl_Header.Size = New System.Drawing.Size(695, 172)
        Me.pnl_Header.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(236, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "domain"
        '
        'tb_Domain
        '
        Me.tb_Domain.Location = New System.Drawing.Point(294, 63)
        Me.tb_Domain.Name = "tb_Domain"
        Me.tb_Domain.Size = New System.Drawing.Size(390, 20)
        Me.tb_Domain.TabIndex = 28
        '
        'btn_AbortScan
        '
        Me.btn_AbortScan.Location = New System.Drawing.Point(397, 143)
        Me.btn_AbortScan.Name = "btn_AbortScan"
        Me.btn_AbortScan.Size = New System.Drawing.Size(80, 23)
        Me.btn_AbortScan.TabIndex = 27
        Me.btn_AbortScan.Text = "Abort Scan"
        Me.btn_AbortScan.UseVisualStyleBackColor = True
        '
        'lbl_LogoMessageBox
        '
        Me.lbl_LogoMessageBox.AutoSize = True
        Me.lbl_LogoMessageBox.Location = New System.Drawing.Point(16, 143)
        Me.lbl_LogoMessageBox.Name = "lbl_LogoMessageBox"
        Me.lbl_LogoMessageBox.Size = New System.Drawing.Size(16, 13)
        Me.lbl_LogoMessageBox.TabIndex = 25
        Me.lbl_LogoMessageBox.Text = "..."
        '
        'tb_Welcome
        '
        Me.tb_Welcome.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tb_Welcome.Location = New System.Drawing.Point(239, 3)
        Me.tb_Welcome.Multiline = True
        Me.tb_Welcome.Name = "tb_Welcome"
        Me.tb_Welcome.Size = New System.Drawing.Size(445, 54)
        Me.tb_Welcome.TabIndex = 26
        Me.tb_Welcome.Text = "- Enter Microsoft Active Directory credentials." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Click ""Retrieve Users""." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- A TAB delimited export" & _
    " will be displayed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Click ""Copy All"" and paste into your favorite spreadsheet."
        '
        'btn_Retrieve_Users
        '
        Me.btn_Retrieve_Users.Location = New System.Drawing.Point(294, 143)
        Me.btn_Retrieve_Users.Name = "btn_Retrieve_Users"
        Me.btn_Retrieve_Users.Size = New System.Drawing.Size(97, 23)
        Me.btn_Retrieve_Users.TabIndex = 23
        Me.btn_Retrieve_Users.Text = "Retrieve Users"
        Me.btn_Retrieve_Users.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(483, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(149, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "*optional, ex. ""your password"""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(483, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(189, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "*optional, ex. LDAP Domain\username"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(236, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "username"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(237, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "password"
        '
        'tb_LDAP_Password
        '
        Me.tb_LDAP_Password.Location = New System.Drawing.Point(294, 116)
        Me.tb_LDAP_Password.Name = "tb_LDAP_Password"
        Me.tb_LDAP_Password.Size = New System.Drawing.Size(183, 20)
        Me.tb_LDAP_Password.TabIndex = 16
        Me.tb_LDAP_Password.UseSystemPasswordChar = True
        '
        'tb_LDAP_Username
        '
        Me.tb_LDAP_Username.Location = New System.Drawing.Point(294, 89)
        Me.tb_LDAP_Username.Name = "tb_LDAP_Username"
        Me.tb_LDAP_Username.Size = New System.Drawing.Size(183, 20)
        Me.tb_LDAP_Username.TabIndex = 15
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(19, 37)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(211, 99)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'pb_Progress
        '
        Me.pb_Progress.Location = New System.Drawing.Point(12, 190)
        Me.pb_Progress.Name = "pb_Progress"
        Me.pb_Progress.Size = New System.Drawing.Size(695, 16)
        Me.pb_Progress.TabIndex = 24
        Me.pb_Progress.Visible = False
        '
        'tb_Retrieval_Result
        '
        Me.tb_Retrieval_Result.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tb_Retrieval_Result.Location = New System.Drawing.Point(12, 270)
        Me.tb_Retrieval_Result.Multiline = True
        Me.tb_Retrieval_Result.Name = "tb_Retrieval_Result"
        Me.tb_Retrieval_Result.Size = New System.Drawing.Size(695, 227)
        Me.tb_Retrieval_Result.TabIndex = 1
        '
        'tb_HeaderDescription
        '
        Me.tb_HeaderDescription.BackColor = System.Drawing.SystemColors.ControlLight
        Me.tb_HeaderDescription.Location = New System.Drawing.Point(12, 212)
        Me.tb_HeaderDescription.Multiline = True
        Me.tb_HeaderDescription.Name = "tb_HeaderDescription"
        Me.tb_HeaderDescription.Size = New System.Drawing.Size(695, 23)
        Me.tb_HeaderDescription.TabIndex = 25
        '
        'btn_Results_Copy_All
        '
        Me.btn_Results_Copy_All.Location = New System.Drawing.Point(12, 241)
        Me.btn_Results_Copy_All.Name = "btn_Results_Copy_All"
        Me.btn_Results_Copy_All.Size = New System.Drawing.Size(64, 23)
        Me.btn_Results_Copy_All.TabIndex = 30
        Me.btn_Results_Copy_All.Text = "Copy All"
        Me.btn_Results_Copy_All.UseVisualStyleBackColor = True
        '
        'lbl_CopyPasteResults
        '
        Me.lbl_CopyPasteResults.AutoSize = True
        Me.lbl_CopyPasteResults.Location = New System.Drawing.Point(82, 246)
        Me.lbl_CopyPasteResults.Name = "lbl_CopyPasteResults"
        Me.lbl_CopyPasteResults.Size = New System.Drawing.Size(0, 13)
        Me.lbl_CopyPasteResults.TabIndex = 31
        '
        'f_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(719, 509)
        Me.Controls.Add(Me.lbl_CopyPasteResults)
        Me.Controls.Add(Me.btn_Results_Copy_All)
        Me.Controls.Add(Me.tb_HeaderDescription)
        Me.Controls.Add(Me.pb_Progress)
        Me.Controls.Add(Me.tb_Retrieval_Result)
        Me.Controls.Add(Me.pnl_Header)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_Main"
        Me.Text = "Tech Toolbox LDAP User Scanner"
        Me.pnl_Header.ResumeLayout(False)
        Me.pnl_Header.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnl_Header As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_Progress As System.Windows.Forms.ProgressBar
    Friend WithEvents btn_Retrieve_Users As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tb_LDAP_Password As System.Windows.Forms.TextBox
    Friend WithEvents tb_LDAP_Username As System.Windows.Forms.TextBox
    Friend WithEvents tb_Retrieval_Result As System.Windows.Forms.TextBox
    Friend WithEvents tb_Welcome As System.Windows.Forms.TextBox
    Friend WithEvents lbl_LogoMessageBox As System.Windows.Forms.Label
    Friend WithEvents btn_AbortScan As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_Domain As System.Windows.Forms.TextBox
    Friend WithEvents tb_HeaderDescription As System.Windows.Forms.TextBox
    Friend WithEvents btn_Results_Copy_All As System.Windows.Forms.Button
    Friend WithEvents lbl_CopyPasteResults As System.Windows.Forms.Label

End Class
