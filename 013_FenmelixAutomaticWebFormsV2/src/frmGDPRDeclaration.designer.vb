<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGDPRDeclaration
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGDPRDeclaration))
        Me.txtOther3 = New System.Windows.Forms.TextBox()
        Me.txtOther2 = New System.Windows.Forms.TextBox()
        Me.txtOther1 = New System.Windows.Forms.TextBox()
        Me.chkOther3 = New System.Windows.Forms.CheckBox()
        Me.chkOther2 = New System.Windows.Forms.CheckBox()
        Me.chkOther1 = New System.Windows.Forms.CheckBox()
        Me.chkNextOfKin = New System.Windows.Forms.CheckBox()
        Me.chkHealth = New System.Windows.Forms.CheckBox()
        Me.chkIdentity = New System.Windows.Forms.CheckBox()
        Me.chkBank = New System.Windows.Forms.CheckBox()
        Me.chkRevenue = New System.Windows.Forms.CheckBox()
        Me.chkName = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tbIntro = New System.Windows.Forms.TabPage()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tbLocation = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkNoProcessEU = New System.Windows.Forms.CheckBox()
        Me.chkYesProcessEU = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkNoBusinessEU = New System.Windows.Forms.CheckBox()
        Me.chkYesBusinessEU = New System.Windows.Forms.CheckBox()
        Me.tbNotify1 = New System.Windows.Forms.TabPage()
        Me.tbNotify2 = New System.Windows.Forms.TabPage()
        Me.txtOther6 = New System.Windows.Forms.TextBox()
        Me.txtOther5 = New System.Windows.Forms.TextBox()
        Me.txtOther4 = New System.Windows.Forms.TextBox()
        Me.chkOther6 = New System.Windows.Forms.CheckBox()
        Me.chkOther5 = New System.Windows.Forms.CheckBox()
        Me.chkOther4 = New System.Windows.Forms.CheckBox()
        Me.chkEmployees = New System.Windows.Forms.CheckBox()
        Me.chkProspects = New System.Windows.Forms.CheckBox()
        Me.chkClients = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tbCertify = New System.Windows.Forms.TabPage()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.txtLastname = New System.Windows.Forms.TextBox()
        Me.txtFirstname = New System.Windows.Forms.TextBox()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.tbIntro.SuspendLayout()
        Me.tbLocation.SuspendLayout()
        Me.tbNotify1.SuspendLayout()
        Me.tbNotify2.SuspendLayout()
        Me.tbCertify.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtOther3
        '
        Me.txtOther3.Location = New System.Drawing.Point(38, 230)
        Me.txtOther3.Name = "txtOther3"
        Me.txtOther3.Size = New System.Drawing.Size(293, 20)
        Me.txtOther3.TabIndex = 23
        '
        'txtOther2
        '
        Me.txtOther2.Location = New System.Drawing.Point(38, 207)
        Me.txtOther2.Name = "txtOther2"
        Me.txtOther2.Size = New System.Drawing.Size(293, 20)
        Me.txtOther2.TabIndex = 21
        '
        'txtOther1
        '
        Me.txtOther1.Location = New System.Drawing.Point(38, 184)
        Me.txtOther1.Name = "txtOther1"
        Me.txtOther1.Size = New System.Drawing.Size(293, 20)
        Me.txtOther1.TabIndex = 19
        '
        'chkOther3
        '
        Me.chkOther3.AutoSize = True
        Me.chkOther3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOther3.Location = New System.Drawing.Point(17, 232)
        Me.chkOther3.Name = "chkOther3"
        Me.chkOther3.Size = New System.Drawing.Size(25, 5)
        Me.chkOther3.TabIndex = 22
        Me.chkOther3.UseVisualStyleBackColor = True
        '
        'chkOther2
        '
        Me.chkOther2.AutoSize = True
        Me.chkOther2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOther2.Location = New System.Drawing.Point(17, 211)
        Me.chkOther2.Name = "chkOther2"
        Me.chkOther2.Size = New System.Drawing.Size(25, 5)
        Me.chkOther2.TabIndex = 20
        Me.chkOther2.UseVisualStyleBackColor = True
        '
        'chkOther1
        '
        Me.chkOther1.AutoSize = True
        Me.chkOther1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOther1.Location = New System.Drawing.Point(17, 190)
        Me.chkOther1.Name = "chkOther1"
        Me.chkOther1.Size = New System.Drawing.Size(25, 5)
        Me.chkOther1.TabIndex = 18
        Me.chkOther1.UseVisualStyleBackColor = True
        '
        'chkNextOfKin
        '
        Me.chkNextOfKin.AutoSize = True
        Me.chkNextOfKin.Checked = True
        Me.chkNextOfKin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNextOfKin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNextOfKin.Location = New System.Drawing.Point(17, 166)
        Me.chkNextOfKin.Name = "chkNextOfKin"
        Me.chkNextOfKin.Size = New System.Drawing.Size(118, 18)
        Me.chkNextOfKin.TabIndex = 17
        Me.chkNextOfKin.Text = "Next of kin Details"
        Me.chkNextOfKin.UseVisualStyleBackColor = True
        '
        'chkHealth
        '
        Me.chkHealth.AutoSize = True
        Me.chkHealth.Checked = True
        Me.chkHealth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHealth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHealth.Location = New System.Drawing.Point(17, 142)
        Me.chkHealth.Name = "chkHealth"
        Me.chkHealth.Size = New System.Drawing.Size(98, 18)
        Me.chkHealth.TabIndex = 16
        Me.chkHealth.Text = "Health Details"
        Me.chkHealth.UseVisualStyleBackColor = True
        '
        'chkIdentity
        '
        Me.chkIdentity.AutoSize = True
        Me.chkIdentity.Checked = True
        Me.chkIdentity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIdentity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIdentity.Location = New System.Drawing.Point(17, 118)
        Me.chkIdentity.Name = "chkIdentity"
        Me.chkIdentity.Size = New System.Drawing.Size(105, 18)
        Me.chkIdentity.TabIndex = 15
        Me.chkIdentity.Text = "Proof of identity"
        Me.chkIdentity.UseVisualStyleBackColor = True
        '
        'chkBank
        '
        Me.chkBank.AutoSize = True
        Me.chkBank.Checked = True
        Me.chkBank.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBank.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBank.Location = New System.Drawing.Point(17, 94)
        Me.chkBank.Name = "chkBank"
        Me.chkBank.Size = New System.Drawing.Size(134, 18)
        Me.chkBank.TabIndex = 14
        Me.chkBank.Text = "Bank account Details"
        Me.chkBank.UseVisualStyleBackColor = True
        '
        'chkRevenue
        '
        Me.chkRevenue.AutoSize = True
        Me.chkRevenue.Checked = True
        Me.chkRevenue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRevenue.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRevenue.Location = New System.Drawing.Point(17, 70)
        Me.chkRevenue.Name = "chkRevenue"
        Me.chkRevenue.Size = New System.Drawing.Size(130, 18)
        Me.chkRevenue.TabIndex = 13
        Me.chkRevenue.Text = "Revenue information"
        Me.chkRevenue.UseVisualStyleBackColor = True
        '
        'chkName
        '
        Me.chkName.AutoSize = True
        Me.chkName.Checked = True
        Me.chkName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkName.Location = New System.Drawing.Point(17, 46)
        Me.chkName.Name = "chkName"
        Me.chkName.Size = New System.Drawing.Size(222, 18)
        Me.chkName.TabIndex = 12
        Me.chkName.Text = "Name, postal address and email address"
        Me.chkName.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(14, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(343, 31)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "I declare that I will collect the following types of Personal Data in my forms:"
        '
        'btnNext
        '
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(325, 279)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(78, 23)
        Me.btnNext.TabIndex = 51
        Me.btnNext.Text = "Next >"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tbIntro)
        Me.TabControl1.Controls.Add(Me.tbLocation)
        Me.TabControl1.Controls.Add(Me.tbNotify1)
        Me.TabControl1.Controls.Add(Me.tbNotify2)
        Me.TabControl1.Controls.Add(Me.tbCertify)
        Me.TabControl1.Location = New System.Drawing.Point(8, -24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(395, 297)
        Me.TabControl1.TabIndex = 23
        '
        'tbIntro
        '
        Me.tbIntro.Controls.Add(Me.Label15)
        Me.tbIntro.Controls.Add(Me.Label14)
        Me.tbIntro.Location = New System.Drawing.Point(4, 22)
        Me.tbIntro.Name = "tbIntro"
        Me.tbIntro.Size = New System.Drawing.Size(387, 271)
        Me.tbIntro.TabIndex = 4
        Me.tbIntro.Text = "tbIntro"
        Me.tbIntro.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(26, 183)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(341, 70)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "NOTE: you may come back here (Subscription > GDPR > Declaration...) to modify you" & _
    "r declaration at  any time and generate a new contract if any point of your decl" & _
    "aration needs to be updated."
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(26, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(341, 115)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = resources.GetString("Label14.Text")
        '
        'tbLocation
        '
        Me.tbLocation.Controls.Add(Me.Label2)
        Me.tbLocation.Controls.Add(Me.chkNoProcessEU)
        Me.tbLocation.Controls.Add(Me.chkYesProcessEU)
        Me.tbLocation.Controls.Add(Me.Label1)
        Me.tbLocation.Controls.Add(Me.chkNoBusinessEU)
        Me.tbLocation.Controls.Add(Me.chkYesBusinessEU)
        Me.tbLocation.Location = New System.Drawing.Point(4, 22)
        Me.tbLocation.Name = "tbLocation"
        Me.tbLocation.Padding = New System.Windows.Forms.Padding(3)
        Me.tbLocation.Size = New System.Drawing.Size(387, 271)
        Me.tbLocation.TabIndex = 0
        Me.tbLocation.Text = "tbLocation"
        Me.tbLocation.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(322, 13)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "I will process personal data of European Union citizens in my forms:"
        '
        'chkNoProcessEU
        '
        Me.chkNoProcessEU.AutoSize = True
        Me.chkNoProcessEU.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNoProcessEU.Location = New System.Drawing.Point(109, 86)
        Me.chkNoProcessEU.Name = "chkNoProcessEU"
        Me.chkNoProcessEU.Size = New System.Drawing.Size(46, 18)
        Me.chkNoProcessEU.TabIndex = 25
        Me.chkNoProcessEU.Text = "No"
        Me.chkNoProcessEU.UseVisualStyleBackColor = True
        '
        'chkYesProcessEU
        '
        Me.chkYesProcessEU.AutoSize = True
        Me.chkYesProcessEU.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkYesProcessEU.Location = New System.Drawing.Point(18, 86)
        Me.chkYesProcessEU.Name = "chkYesProcessEU"
        Me.chkYesProcessEU.Size = New System.Drawing.Size(50, 18)
        Me.chkYesProcessEU.TabIndex = 23
        Me.chkYesProcessEU.Text = "Yes"
        Me.chkYesProcessEU.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(219, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "My business is based in the European Union:"
        '
        'chkNoBusinessEU
        '
        Me.chkNoBusinessEU.AutoSize = True
        Me.chkNoBusinessEU.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNoBusinessEU.Location = New System.Drawing.Point(109, 31)
        Me.chkNoBusinessEU.Name = "chkNoBusinessEU"
        Me.chkNoBusinessEU.Size = New System.Drawing.Size(46, 18)
        Me.chkNoBusinessEU.TabIndex = 22
        Me.chkNoBusinessEU.Text = "No"
        Me.chkNoBusinessEU.UseVisualStyleBackColor = True
        '
        'chkYesBusinessEU
        '
        Me.chkYesBusinessEU.AutoSize = True
        Me.chkYesBusinessEU.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkYesBusinessEU.Location = New System.Drawing.Point(18, 31)
        Me.chkYesBusinessEU.Name = "chkYesBusinessEU"
        Me.chkYesBusinessEU.Size = New System.Drawing.Size(50, 18)
        Me.chkYesBusinessEU.TabIndex = 21
        Me.chkYesBusinessEU.Text = "Yes"
        Me.chkYesBusinessEU.UseVisualStyleBackColor = True
        '
        'tbNotify1
        '
        Me.tbNotify1.Controls.Add(Me.Label11)
        Me.tbNotify1.Controls.Add(Me.chkName)
        Me.tbNotify1.Controls.Add(Me.chkRevenue)
        Me.tbNotify1.Controls.Add(Me.chkBank)
        Me.tbNotify1.Controls.Add(Me.chkIdentity)
        Me.tbNotify1.Controls.Add(Me.chkHealth)
        Me.tbNotify1.Controls.Add(Me.chkNextOfKin)
        Me.tbNotify1.Controls.Add(Me.chkOther1)
        Me.tbNotify1.Controls.Add(Me.chkOther2)
        Me.tbNotify1.Controls.Add(Me.txtOther3)
        Me.tbNotify1.Controls.Add(Me.chkOther3)
        Me.tbNotify1.Controls.Add(Me.txtOther2)
        Me.tbNotify1.Controls.Add(Me.txtOther1)
        Me.tbNotify1.Location = New System.Drawing.Point(4, 22)
        Me.tbNotify1.Name = "tbNotify1"
        Me.tbNotify1.Padding = New System.Windows.Forms.Padding(3)
        Me.tbNotify1.Size = New System.Drawing.Size(387, 271)
        Me.tbNotify1.TabIndex = 1
        Me.tbNotify1.Text = "tbNotify1"
        Me.tbNotify1.UseVisualStyleBackColor = True
        '
        'tbNotify2
        '
        Me.tbNotify2.Controls.Add(Me.txtOther6)
        Me.tbNotify2.Controls.Add(Me.txtOther5)
        Me.tbNotify2.Controls.Add(Me.txtOther4)
        Me.tbNotify2.Controls.Add(Me.chkOther6)
        Me.tbNotify2.Controls.Add(Me.chkOther5)
        Me.tbNotify2.Controls.Add(Me.chkOther4)
        Me.tbNotify2.Controls.Add(Me.chkEmployees)
        Me.tbNotify2.Controls.Add(Me.chkProspects)
        Me.tbNotify2.Controls.Add(Me.chkClients)
        Me.tbNotify2.Controls.Add(Me.Label12)
        Me.tbNotify2.Location = New System.Drawing.Point(4, 22)
        Me.tbNotify2.Name = "tbNotify2"
        Me.tbNotify2.Padding = New System.Windows.Forms.Padding(3)
        Me.tbNotify2.Size = New System.Drawing.Size(387, 271)
        Me.tbNotify2.TabIndex = 3
        Me.tbNotify2.Text = "tbNotify2"
        Me.tbNotify2.UseVisualStyleBackColor = True
        '
        'txtOther6
        '
        Me.txtOther6.Location = New System.Drawing.Point(40, 160)
        Me.txtOther6.Name = "txtOther6"
        Me.txtOther6.Size = New System.Drawing.Size(293, 20)
        Me.txtOther6.TabIndex = 42
        '
        'txtOther5
        '
        Me.txtOther5.Location = New System.Drawing.Point(40, 137)
        Me.txtOther5.Name = "txtOther5"
        Me.txtOther5.Size = New System.Drawing.Size(293, 20)
        Me.txtOther5.TabIndex = 40
        '
        'txtOther4
        '
        Me.txtOther4.Location = New System.Drawing.Point(40, 114)
        Me.txtOther4.Name = "txtOther4"
        Me.txtOther4.Size = New System.Drawing.Size(293, 20)
        Me.txtOther4.TabIndex = 38
        '
        'chkOther6
        '
        Me.chkOther6.AutoSize = True
        Me.chkOther6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOther6.Location = New System.Drawing.Point(19, 164)
        Me.chkOther6.Name = "chkOther6"
        Me.chkOther6.Size = New System.Drawing.Size(25, 5)
        Me.chkOther6.TabIndex = 41
        Me.chkOther6.UseVisualStyleBackColor = True
        '
        'chkOther5
        '
        Me.chkOther5.AutoSize = True
        Me.chkOther5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOther5.Location = New System.Drawing.Point(19, 141)
        Me.chkOther5.Name = "chkOther5"
        Me.chkOther5.Size = New System.Drawing.Size(25, 5)
        Me.chkOther5.TabIndex = 39
        Me.chkOther5.UseVisualStyleBackColor = True
        '
        'chkOther4
        '
        Me.chkOther4.AutoSize = True
        Me.chkOther4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOther4.Location = New System.Drawing.Point(19, 118)
        Me.chkOther4.Name = "chkOther4"
        Me.chkOther4.Size = New System.Drawing.Size(25, 5)
        Me.chkOther4.TabIndex = 37
        Me.chkOther4.UseVisualStyleBackColor = True
        '
        'chkEmployees
        '
        Me.chkEmployees.AutoSize = True
        Me.chkEmployees.Checked = True
        Me.chkEmployees.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEmployees.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEmployees.Location = New System.Drawing.Point(19, 94)
        Me.chkEmployees.Name = "chkEmployees"
        Me.chkEmployees.Size = New System.Drawing.Size(83, 18)
        Me.chkEmployees.TabIndex = 36
        Me.chkEmployees.Text = "Employees"
        Me.chkEmployees.UseVisualStyleBackColor = True
        '
        'chkProspects
        '
        Me.chkProspects.AutoSize = True
        Me.chkProspects.Checked = True
        Me.chkProspects.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProspects.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkProspects.Location = New System.Drawing.Point(19, 70)
        Me.chkProspects.Name = "chkProspects"
        Me.chkProspects.Size = New System.Drawing.Size(79, 18)
        Me.chkProspects.TabIndex = 35
        Me.chkProspects.Text = "Prospects"
        Me.chkProspects.UseVisualStyleBackColor = True
        '
        'chkClients
        '
        Me.chkClients.AutoSize = True
        Me.chkClients.Checked = True
        Me.chkClients.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClients.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkClients.Location = New System.Drawing.Point(19, 46)
        Me.chkClients.Name = "chkClients"
        Me.chkClients.Size = New System.Drawing.Size(63, 18)
        Me.chkClients.TabIndex = 34
        Me.chkClients.Text = "Clients"
        Me.chkClients.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(317, 34)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "I declare that the Personal Data I will collect concerns the following categories" & _
    " of Data Subjects:"
        '
        'tbCertify
        '
        Me.tbCertify.Controls.Add(Me.txtCompany)
        Me.tbCertify.Controls.Add(Me.Label13)
        Me.tbCertify.Controls.Add(Me.txtCountry)
        Me.tbCertify.Controls.Add(Me.Label10)
        Me.tbCertify.Controls.Add(Me.Label9)
        Me.tbCertify.Controls.Add(Me.txtAddress2)
        Me.tbCertify.Controls.Add(Me.Label8)
        Me.tbCertify.Controls.Add(Me.Label6)
        Me.tbCertify.Controls.Add(Me.Label7)
        Me.tbCertify.Controls.Add(Me.Label5)
        Me.tbCertify.Controls.Add(Me.Label4)
        Me.tbCertify.Controls.Add(Me.Label3)
        Me.tbCertify.Controls.Add(Me.txtAddress1)
        Me.tbCertify.Controls.Add(Me.txtPhone)
        Me.tbCertify.Controls.Add(Me.txtEmail)
        Me.tbCertify.Controls.Add(Me.txtLastname)
        Me.tbCertify.Controls.Add(Me.txtFirstname)
        Me.tbCertify.Location = New System.Drawing.Point(4, 22)
        Me.tbCertify.Name = "tbCertify"
        Me.tbCertify.Padding = New System.Windows.Forms.Padding(3)
        Me.tbCertify.Size = New System.Drawing.Size(387, 271)
        Me.tbCertify.TabIndex = 2
        Me.tbCertify.Text = "tbCertify"
        Me.tbCertify.UseVisualStyleBackColor = True
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(98, 106)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(261, 20)
        Me.txtCompany.TabIndex = 45
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(14, 109)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(51, 13)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "Company"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(135, 187)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(224, 20)
        Me.txtCountry.TabIndex = 48
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(14, 190)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(46, 13)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "Country:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(14, 163)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 13)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "City, State, Zip Code:"
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(135, 160)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(224, 20)
        Me.txtAddress2.TabIndex = 47
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 136)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 13)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "Bus. Address:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 244)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 55
        Me.Label6.Text = "Phone number:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 217)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 13)
        Me.Label7.TabIndex = 54
        Me.Label7.Text = "E-mail:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "Last Name:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "First Name:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(14, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(305, 37)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "I certify the information I submit is true and that I am authorized to sign agree" & _
    "ments on behalf of my company."
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(135, 133)
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(224, 20)
        Me.txtAddress1.TabIndex = 46
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(98, 241)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(261, 20)
        Me.txtPhone.TabIndex = 50
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(98, 214)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(261, 20)
        Me.txtEmail.TabIndex = 49
        '
        'txtLastname
        '
        Me.txtLastname.Location = New System.Drawing.Point(98, 79)
        Me.txtLastname.Name = "txtLastname"
        Me.txtLastname.Size = New System.Drawing.Size(261, 20)
        Me.txtLastname.TabIndex = 44
        '
        'txtFirstname
        '
        Me.txtFirstname.Location = New System.Drawing.Point(98, 52)
        Me.txtFirstname.Name = "txtFirstname"
        Me.txtFirstname.Size = New System.Drawing.Size(261, 20)
        Me.txtFirstname.TabIndex = 43
        '
        'btnPrevious
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(189, 279)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(91, 23)
        Me.btnPrevious.TabIndex = 52
        Me.btnPrevious.Text = "< Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'frmGDPRDeclaration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 312)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnNext)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGDPRDeclaration"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GDPR Declaration"
        Me.TabControl1.ResumeLayout(False)
        Me.tbIntro.ResumeLayout(False)
        Me.tbLocation.ResumeLayout(False)
        Me.tbLocation.PerformLayout()
        Me.tbNotify1.ResumeLayout(False)
        Me.tbNotify1.PerformLayout()
        Me.tbNotify2.ResumeLayout(False)
        Me.tbNotify2.PerformLayout()
        Me.tbCertify.ResumeLayout(False)
        Me.tbCertify.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkRevenue As System.Windows.Forms.CheckBox
    Friend WithEvents chkName As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents txtOther3 As System.Windows.Forms.TextBox
    Friend WithEvents txtOther2 As System.Windows.Forms.TextBox
    Friend WithEvents txtOther1 As System.Windows.Forms.TextBox
    Friend WithEvents chkOther3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOther2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOther1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkNextOfKin As System.Windows.Forms.CheckBox
    Friend WithEvents chkHealth As System.Windows.Forms.CheckBox
    Friend WithEvents chkIdentity As System.Windows.Forms.CheckBox
    Friend WithEvents chkBank As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbLocation As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkNoProcessEU As System.Windows.Forms.CheckBox
    Friend WithEvents chkYesProcessEU As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkNoBusinessEU As System.Windows.Forms.CheckBox
    Friend WithEvents chkYesBusinessEU As System.Windows.Forms.CheckBox
    Friend WithEvents tbNotify1 As System.Windows.Forms.TabPage
    Friend WithEvents tbNotify2 As System.Windows.Forms.TabPage
    Friend WithEvents txtOther6 As System.Windows.Forms.TextBox
    Friend WithEvents txtOther5 As System.Windows.Forms.TextBox
    Friend WithEvents txtOther4 As System.Windows.Forms.TextBox
    Friend WithEvents chkOther6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOther5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOther4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmployees As System.Windows.Forms.CheckBox
    Friend WithEvents chkProspects As System.Windows.Forms.CheckBox
    Friend WithEvents chkClients As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbCertify As System.Windows.Forms.TabPage
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtLastname As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstname As System.Windows.Forms.TextBox
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tbIntro As System.Windows.Forms.TabPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class
