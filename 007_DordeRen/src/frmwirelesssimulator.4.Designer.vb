Partial Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.lblauthkeymgmt.Size = New System.Drawing.Size(92, 15)
        Me.lblauthkeymgmt.TabIndex = 26
        Me.lblauthkeymgmt.Text = "Auth key Mgmt"
        '
        'chkwpatkip
        '
        Me.chkwpatkip.AutoSize = True
        Me.chkwpatkip.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkwpatkip.Location = New System.Drawing.Point(231, 170)
        Me.chkwpatkip.Name = "chkwpatkip"
        Me.chkwpatkip.Size = New System.Drawing.Size(54, 19)
        Me.chkwpatkip.TabIndex = 30
        Me.chkwpatkip.Text = "TKIP"
        Me.chkwpatkip.UseVisualStyleBackColor = True
        '
        'lblwpapolicy
        '
        Me.lblwpapolicy.AutoSize = True
        Me.lblwpapolicy.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwpapolicy.Location = New System.Drawing.Point(44, 114)
        Me.lblwpapolicy.Name = "lblwpapolicy"
        Me.lblwpapolicy.Size = New System.Drawing.Size(71, 15)
        Me.lblwpapolicy.TabIndex = 23
        Me.lblwpapolicy.Text = "WPA Policy"
        '
        'chkwpaaes
        '
        Me.chkwpaaes.AutoSize = True
        Me.chkwpaaes.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkwpaaes.Location = New System.Drawing.Point(170, 170)
        Me.chkwpaaes.Name = "chkwpaaes"
        Me.chkwpaaes.Size = New System.Drawing.Size(50, 19)
        Me.chkwpaaes.TabIndex = 29
        Me.chkwpaaes.Text = "AES"
        Me.chkwpaaes.UseVisualStyleBackColor = True
        '
        'chkwpapolicy
        '
        Me.chkwpapolicy.AutoSize = True
        Me.chkwpapolicy.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkwpapolicy.Location = New System.Drawing.Point(170, 119)
        Me.chkwpapolicy.Name = "chkwpapolicy"
        Me.chkwpapolicy.Size = New System.Drawing.Size(15, 14)
        Me.chkwpapolicy.TabIndex = 27
        Me.chkwpapolicy.UseVisualStyleBackColor = True
        '
        'chkwpa2policy
        '
        Me.chkwpa2policy.AutoSize = True
        Me.chkwpa2policy.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkwpa2policy.Location = New System.Drawing.Point(170, 144)
        Me.chkwpa2policy.Name = "chkwpa2policy"
        Me.chkwpa2policy.Size = New System.Drawing.Size(15, 14)
        Me.chkwpa2policy.TabIndex = 28
        Me.chkwpa2policy.UseVisualStyleBackColor = True
        '
        'lblwpa2encryption
        '
        Me.lblwpa2encryption.AutoSize = True
        Me.lblwpa2encryption.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwpa2encryption.Location = New System.Drawing.Point(44, 170)
        Me.lblwpa2encryption.Name = "lblwpa2encryption"
        Me.lblwpa2encryption.Size = New System.Drawing.Size(104, 15)
        Me.lblwpa2encryption.TabIndex = 25
        Me.lblwpa2encryption.Text = "WPA2 Encryption"
        '
        'lblwpa2policy
        '
        Me.lblwpa2policy.AutoSize = True
        Me.lblwpa2policy.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwpa2policy.Location = New System.Drawing.Point(44, 143)
        Me.lblwpa2policy.Name = "lblwpa2policy"
        Me.lblwpa2policy.Size = New System.Drawing.Size(78, 15)
        Me.lblwpa2policy.TabIndex = 24
        Me.lblwpa2policy.Text = "WPA2 Policy"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.chkoverrideglobalconfig)
        Me.TabPage6.Controls.Add(Me.lbloverrideglobalconfig)
        Me.TabPage6.Controls.Add(Me.cbopreauthacl)
        Me.TabPage6.Controls.Add(Me.lblpreauthacl)
        Me.TabPage6.Controls.Add(Me.rdosplashwebreq)
        Me.TabPage6.Controls.Add(Me.rdoconditionalwebreq)
        Me.TabPage6.Controls.Add(Me.rdolayer3passthrough)
        Me.TabPage6.Controls.Add(Me.rdolayer3authentication)
        Me.TabPage6.Controls.Add(Me.chkwebpolicy)
        Me.TabPage6.Controls.Add(Me.cbolayer3sec)
        Me.TabPage6.Controls.Add(Me.lbllayer3sec)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(310, 175)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Layer 3"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'chkoverrideglobalconfig
        '
        Me.chkoverrideglobalconfig.AutoSize = True
        Me.chkoverrideglobalconfig.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkoverrideglobalconfig.Location = New System.Drawing.Point(185, 253)
        Me.chkoverrideglobalconfig.Name = "chkoverrideglobalconfig"
        Me.chkoverrideglobalconfig.Size = New System.Drawing.Size(62, 19)
        Me.chkoverrideglobalconfig.TabIndex = 45
        Me.chkoverrideglobalconfig.Text = "Enable"
        Me.chkoverrideglobalconfig.UseVisualStyleBackColor = True
        '
        'lbloverrideglobalconfig
        '
        Me.lbloverrideglobalconfig.AutoSize = True
        Me.lbloverrideglobalconfig.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbloverrideglobalconfig.Location = New System.Drawing.Point(44, 253)
        Me.lbloverrideglobalconfig.Name = "lbloverrideglobalconfig"
        Me.lbloverrideglobalconfig.Size = New System.Drawing.Size(133, 15)
        Me.lbloverrideglobalconfig.TabIndex = 44
        Me.lbloverrideglobalconfig.Text = "Over-ride Global Config"
        '
        'cbopreauthacl
        '
        Me.cbopreauthacl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbopreauthacl.FormattingEnabled = True
        Me.cbopreauthacl.Items.AddRange(New Object() {"None"})
        Me.cbopreauthacl.Location = New System.Drawing.Point(180, 222)
        Me.cbopreauthacl.Name = "cbopreauthacl"
        Me.cbopreauthacl.Size = New System.Drawing.Size(158, 23)
        Me.cbopreauthacl.TabIndex = 43
        '
        'lblpreauthacl
        '
        Me.lblpreauthacl.AutoSize = True
        Me.lblpreauthacl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpreauthacl.Location = New System.Drawing.Point(43, 225)
        Me.lblpreauthacl.Name = "lblpreauthacl"
        Me.lblpreauthacl.Size = New System.Drawing.Size(128, 15)
        Me.lblpreauthacl.TabIndex = 42
        Me.lblpreauthacl.Text = "Preauthentication ACL"
        '
        'rdosplashwebreq
        '
        Me.rdosplashwebreq.AutoSize = True
        Me.rdosplashwebreq.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdosplashwebreq.Location = New System.Drawing.Point(42, 187)
        Me.rdosplashwebreq.Name = "rdosplashwebreq"
        Me.rdosplashwebreq.Size = New System.Drawing.Size(136, 19)
        Me.rdosplashwebreq.TabIndex = 41
        Me.rdosplashwebreq.TabStop = True
        Me.rdosplashwebreq.Text = "Splash Web Redirect"
        Me.rdosplashwebreq.UseVisualStyleBackColor = True
        '
        'rdoconditionalwebreq
        '
        Me.rdoconditionalwebreq.AutoSize = True
        Me.rdoconditionalwebreq.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoconditionalwebreq.Location = New System.Drawing.Point(41, 153)
        Me.rdoconditionalwebreq.Name = "rdoconditionalwebreq"
        Me.rdoconditionalwebreq.Size = New System.Drawing.Size(162, 19)
        Me.rdoconditionalwebreq.TabIndex = 40
        Me.rdoconditionalwebreq.TabStop = True
        Me.rdoconditionalwebreq.Text = "Conditional Web Redirect"
        Me.rdoconditionalwebreq.UseVisualStyleBackColor = True
        '
        'rdolayer3passthrough
        '
        Me.rdolayer3passthrough.AutoSize = True
        Me.rdolayer3passthrough.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdolayer3passthrough.Location = New System.Drawing.Point(41, 119)
        Me.rdolayer3passthrough.Name = "rdolayer3passthrough"
        Me.rdolayer3passthrough.Size = New System.Drawing.Size(93, 19)
        Me.rdolayer3passthrough.TabIndex = 39
        Me.rdolayer3passthrough.TabStop = True
        Me.rdolayer3passthrough.Text = "Passthrough"
        Me.rdolayer3passthrough.UseVisualStyleBackColor = True
        '
        'rdolayer3authentication
        '
        Me.rdolayer3authentication.AutoSize = True
        Me.rdolayer3authentication.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdolayer3authentication.Location = New System.Drawing.Point(41, 87)
        Me.rdolayer3authentication.Name = "rdolayer3authentication"
        Me.rdolayer3authentication.Size = New System.Drawing.Size(106, 19)
        Me.rdolayer3authentication.TabIndex = 38
        Me.rdolayer3authentication.TabStop = True
        Me.rdolayer3authentication.Text = "Authentication"
        Me.rdolayer3authentication.UseVisualStyleBackColor = True
        '
        'chkwebpolicy
        '
        Me.chkwebpolicy.AutoSize = True
        Me.chkwebpolicy.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkwebpolicy.Location = New System.Drawing.Point(42, 55)
        Me.chkwebpolicy.Name = "chkwebpolicy"
        Me.chkwebpolicy.Size = New System.Drawing.Size(87, 19)
        Me.chkwebpolicy.TabIndex = 29
        Me.chkwebpolicy.Text = "Web policy"
        Me.chkwebpolicy.UseVisualStyleBackColor = True
        '
        'cbolayer3sec
        '
        Me.cbolayer3sec.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbolayer3sec.FormattingEnabled = True
        Me.cbolayer3sec.Items.AddRange(New Object() {"None"})
        Me.cbolayer3sec.Location = New System.Drawing.Point(139, 18)
        Me.cbolayer3sec.Name = "cbolayer3sec"
        Me.cbolayer3sec.Size = New System.Drawing.Size(158, 23)
        Me.cbolayer3sec.TabIndex = 22
        '
        'lbllayer3sec
        '
        Me.lbllayer3sec.AutoSize = True
        Me.lbllayer3sec.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllayer3sec.Location = New System.Drawing.Point(40, 21)
        Me.lbllayer3sec.Name = "lbllayer3sec"
        Me.lbllayer3sec.Size = New System.Drawing.Size(93, 15)
        Me.lbllayer3sec.TabIndex = 21
        Me.lbllayer3sec.Text = "Layer 3 Security"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.cboeapprofname)
        Me.TabPage7.Controls.Add(Me.lblwlaneapprofname)
        Me.TabPage7.Controls.Add(Me.lbllocaleap2)
        Me.TabPage7.Controls.Add(Me.chkradiusaccserver)
        Me.TabPage7.Controls.Add(Me.chkradiusauthserver)
        Me.TabPage7.Controls.Add(Me.cboldapserv3)
        Me.TabPage7.Controls.Add(Me.cboldapserv2)
        Me.TabPage7.Controls.Add(Me.cboldapserv1)
        Me.TabPage7.Controls.Add(Me.lblldapserver)
        Me.TabPage7.Controls.Add(Me.chklocaleap)
        Me.TabPage7.Controls.Add(Me.lbllocaleap1)
        Me.TabPage7.Controls.Add(Me.cboradiusaccserv3)
        Me.TabPage7.Controls.Add(Me.cboradiusauthserv3)
        Me.TabPage7.Controls.Add(Me.cboradiusaccserv2)
        Me.TabPage7.Controls.Add(Me.cboradiusauthserv2)
        Me.TabPage7.Controls.Add(Me.cboradiusaccserv1)
        Me.TabPage7.Controls.Add(Me.cboradiusauthserv1)
        Me.TabPage7.Controls.Add(Me.lblradiusservr3)
        Me.TabPage7.Controls.Add(Me.lblradiusservr2)
        Me.TabPage7.Controls.Add(Me.lblradiusservr1)
        Me.TabPage7.Controls.Add(Me.lblaccountserver)
        Me.TabPage7.Controls.Add(Me.lblauthserver)
        Me.TabPage7.Controls.Add(Me.chkradiusserverinterface)
        Me.TabPage7.Controls.Add(Me.lblradiusserverinterface)
        Me.TabPage7.Controls.Add(Me.lblradiusserver)
        Me.TabPage7.Controls.Add(Me.lblsecaaaserver)
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(310, 175)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "AAA Servers"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'cboeapprofname
        '
        Me.cboeapprofname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboeapprofname.FormattingEnabled = True
        Me.cboeapprofname.Location = New System.Drawing.Point(186, 275)
        Me.cboeapprofname.Name = "cboeapprofname"
        Me.cboeapprofname.Size = New System.Drawing.Size(178, 23)
        Me.cboeapprofname.TabIndex = 52
        '
        'lblwlaneapprofname
        '
        Me.lblwlaneapprofname.AutoSize = True
        Me.lblwlaneapprofname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlaneapprofname.Location = New System.Drawing.Point(31, 276)
        Me.lblwlaneapprofname.Name = "lblwlaneapprofname"
        Me.lblwlaneapprofname.Size = New System.Drawing.Size(101, 15)
        Me.lblwlaneapprofname.TabIndex = 51
        Me.lblwlaneapprofname.Text = "EAP Profile Name"
        '
        'lbllocaleap2
        '
        Me.lbllocaleap2.AutoSize = True
        Me.lbllocaleap2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleap2.Location = New System.Drawing.Point(29, 252)
        Me.lbllocaleap2.Name = "lbllocaleap2"
        Me.lbllocaleap2.Size = New System.Drawing.Size(146, 15)
        Me.lbllocaleap2.TabIndex = 48
        Me.lbllocaleap2.Text = "Local EAP Authentication"
        '
        'chkradiusaccserver
        '
        Me.chkradiusaccserver.AutoSize = True
        Me.chkradiusaccserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkradiusaccserver.Location = New System.Drawing.Point(247, 111)
        Me.chkradiusaccserver.Name = "chkradiusaccserver"
        Me.chkradiusaccserver.Size = New System.Drawing.Size(69, 19)
        Me.chkradiusaccserver.TabIndex = 47
        Me.chkradiusaccserver.Text = "Enabled"
        Me.chkradiusaccserver.UseVisualStyleBackColor = True
        '
        'chkradiusauthserver
        '
        Me.chkradiusauthserver.AutoSize = True
        Me.chkradiusauthserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkradiusauthserver.Location = New System.Drawing.Point(94, 110)
        Me.chkradiusauthserver.Name = "chkradiusauthserver"
        Me.chkradiusauthserver.Size = New System.Drawing.Size(69, 19)
        Me.chkradiusauthserver.TabIndex = 46
        Me.chkradiusauthserver.Text = "Enabled"
        Me.chkradiusauthserver.UseVisualStyleBackColor = True
        '
        'cboldapserv3
        '
        Me.cboldapserv3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboldapserv3.FormattingEnabled = True
        Me.cboldapserv3.Items.AddRange(New Object() {"None"})
        Me.cboldapserv3.Location = New System.Drawing.Point(387, 139)
        Me.cboldapserv3.Name = "cboldapserv3"
        Me.cboldapserv3.Size = New System.Drawing.Size(108, 23)
        Me.cboldapserv3.TabIndex = 45
        '
        'cboldapserv2
        '
        Me.cboldapserv2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboldapserv2.FormattingEnabled = True
        Me.cboldapserv2.Items.AddRange(New Object() {"None"})
        Me.cboldapserv2.Location = New System.Drawing.Point(387, 109)
        Me.cboldapserv2.Name = "cboldapserv2"
        Me.cboldapserv2.Size = New System.Drawing.Size(108, 23)
        Me.cboldapserv2.TabIndex = 44
        '
        'cboldapserv1
        '
        Me.cboldapserv1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboldapserv1.FormattingEnabled = True
        Me.cboldapserv1.Items.AddRange(New Object() {"None"})
        Me.cboldapserv1.Location = New System.Drawing.Point(387, 81)
        Me.cboldapserv1.Name = "cboldapserv1"
        Me.cboldapserv1.Size = New System.Drawing.Size(108, 23)
        Me.cboldapserv1.TabIndex = 43
        '
        'lblldapserver
        '
        Me.lblldapserver.AutoSize = True
        Me.lblldapserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblldapserver.Location = New System.Drawing.Point(384, 58)
        Me.lblldapserver.Name = "lblldapserver"
        Me.lblldapserver.Size = New System.Drawing.Size(83, 15)
        Me.lblldapserver.TabIndex = 42
        Me.lblldapserver.Text = "LDAP Servers"
        '
        'chklocaleap
        '
        Me.chklocaleap.AutoSize = True
        Me.chklocaleap.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chklocaleap.Location = New System.Drawing.Point(186, 252)
        Me.chklocaleap.Name = "chklocaleap"
        Me.chklocaleap.Size = New System.Drawing.Size(69, 19)
        Me.chklocaleap.TabIndex = 41
        Me.chklocaleap.Text = "Enabled"
        Me.chklocaleap.UseVisualStyleBackColor = True
        '
        'lbllocaleap1
        '
        Me.lbllocaleap1.AutoSize = True
        Me.lbllocaleap1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleap1.Location = New System.Drawing.Point(15, 230)
        Me.lbllocaleap1.Name = "lbllocaleap1"
        Me.lbllocaleap1.Size = New System.Drawing.Size(146, 15)
        Me.lbllocaleap1.TabIndex = 40
        Me.lbllocaleap1.Text = "Local EAP Authentication"
        '
        'cboradiusaccserv3
        '
        Me.cboradiusaccserv3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboradiusaccserv3.FormattingEnabled = True
        Me.cboradiusaccserv3.Items.AddRange(New Object() {"None"})
        Me.cboradiusaccserv3.Location = New System.Drawing.Point(247, 195)
        Me.cboradiusaccserv3.Name = "cboradiusaccserv3"
        Me.cboradiusaccserv3.Size = New System.Drawing.Size(108, 23)
        Me.cboradiusaccserv3.TabIndex = 39
        '
        'cboradiusauthserv3
        '
        Me.cboradiusauthserv3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboradiusauthserv3.FormattingEnabled = True
        Me.cboradiusauthserv3.Items.AddRange(New Object() {"None"})
        Me.cboradiusauthserv3.Location = New System.Drawing.Point(94, 193)
        Me.cboradiusauthserv3.Name = "cboradiusauthserv3"
        Me.cboradiusauthserv3.Size = New System.Drawing.Size(108, 23)
        Me.cboradiusauthserv3.TabIndex = 38
        '
        'cboradiusaccserv2
        '
        Me.cboradiusaccserv2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboradiusaccserv2.FormattingEnabled = True
        Me.cboradiusaccserv2.Items.AddRange(New Object() {"None"})
        Me.cboradiusaccserv2.Location = New System.Drawing.Point(247, 166)
        Me.cboradiusaccserv2.Name = "cboradiusaccserv2"
        Me.cboradiusaccserv2.Size = New System.Drawing.Size(108, 23)
        Me.cboradiusaccserv2.TabIndex = 37
        '
        'cboradiusauthserv2
        '
        Me.cboradiusauthserv2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboradiusauthserv2.FormattingEnabled = True
        Me.cboradiusauthserv2.Items.AddRange(New Object() {"None"})
        Me.cboradiusauthserv2.Location = New System.Drawing.Point(94, 164)
        Me.cboradiusauthserv2.Name = "cboradiusauthserv2"
        Me.cboradiusauthserv2.Size = New System.Drawing.Size(108, 23)
        Me.cboradiusauthserv2.TabIndex = 36
        '
        'cboradiusaccserv1
        '
        Me.cboradiusaccserv1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboradiusaccserv1.FormattingEnabled = True
        Me.cboradiusaccserv1.Items.AddRange(New Object() {"None"})
        Me.cboradiusaccserv1.Location = New System.Drawing.Point(247, 135)
        Me.cboradiusaccserv1.Name = "cboradiusaccserv1"
        Me.cboradiusaccserv1.Size = New System.Drawing.Size(108, 23)
        Me.cboradiusaccserv1.TabIndex = 35
        '
        'cboradiusauthserv1
        '
        Me.cboradiusauthserv1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboradiusauthserv1.FormattingEnabled = True
        Me.cboradiusauthserv1.Items.AddRange(New Object() {"None"})
        Me.cboradiusauthserv1.Location = New System.Drawing.Point(94, 135)
        Me.cboradiusauthserv1.Name = "cboradiusauthserv1"
        Me.cboradiusauthserv1.Size = New System.Drawing.Size(108, 23)
        Me.cboradiusauthserv1.TabIndex = 34
        '
        'lblradiusservr3
        '
        Me.lblradiusservr3.AutoSize = True
        Me.lblradiusservr3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblradiusservr3.Location = New System.Drawing.Point(15, 193)
        Me.lblradiusservr3.Name = "lblradiusservr3"
        Me.lblradiusservr3.Size = New System.Drawing.Size(50, 15)
        Me.lblradiusservr3.TabIndex = 28
        Me.lblradiusservr3.Text = "Server 3"
        '
        'lblradiusservr2
        '
        Me.lblradiusservr2.AutoSize = True
        Me.lblradiusservr2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblradiusservr2.Location = New System.Drawing.Point(15, 166)
        Me.lblradiusservr2.Name = "lblradiusservr2"
        Me.lblradiusservr2.Size = New System.Drawing.Size(50, 15)
        Me.lblradiusservr2.TabIndex = 27
        Me.lblradiusservr2.Text = "Server 2"
        '
        'lblradiusservr1
        '
        Me.lblradiusservr1.AutoSize = True
        Me.lblradiusservr1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblradiusservr1.Location = New System.Drawing.Point(15, 142)
        Me.lblradiusservr1.Name = "lblradiusservr1"
        Me.lblradiusservr1.Size = New System.Drawing.Size(50, 15)
        Me.lblradiusservr1.TabIndex = 26
        Me.lblradiusservr1.Text = "Server 1"
        '
        'lblaccountserver
        '
        Me.lblaccountserver.AutoSize = True
        Me.lblaccountserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblaccountserver.Location = New System.Drawing.Point(244, 89)
        Me.lblaccountserver.Name = "lblaccountserver"
        Me.lblaccountserver.Size = New System.Drawing.Size(114, 15)
        Me.lblaccountserver.TabIndex = 25
        Me.lblaccountserver.Text = "Accounting Servers"
        '
        'lblauthserver
        '
        Me.lblauthserver.AutoSize = True
        Me.lblauthserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblauthserver.Location = New System.Drawing.Point(91, 89)
        Me.lblauthserver.Name = "lblauthserver"
        Me.lblauthserver.Size = New System.Drawing.Size(131, 15)
        Me.lblauthserver.TabIndex = 24
        Me.lblauthserver.Text = "Authentication Servers"
        '
        'chkradiusserverinterface
        '
        Me.chkradiusserverinterface.AutoSize = True
        Me.chkradiusserverinterface.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkradiusserverinterface.Location = New System.Drawing.Point(231, 61)
        Me.chkradiusserverinterface.Name = "chkradiusserverinterface"
        Me.chkradiusserverinterface.Size = New System.Drawing.Size(69, 19)
        Me.chkradiusserverinterface.TabIndex = 23
        Me.chkradiusserverinterface.Text = "Enabled"
        Me.chkradiusserverinterface.UseVisualStyleBackColor = True
        '
        'lblradiusserverinterface
        '
        Me.lblradiusserverinterface.AutoSize = True
        Me.lblradiusserverinterface.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblradiusserverinterface.Location = New System.Drawing.Point(37, 61)
        Me.lblradiusserverinterface.Name = "lblradiusserverinterface"
        Me.lblradiusserverinterface.Size = New System.Drawing.Size(185, 15)
        Me.lblradiusserverinterface.TabIndex = 22
        Me.lblradiusserverinterface.Text = "Radius Server Overwrite interface"
        '
        'lblradiusserver
        '
        Me.lblradiusserver.AutoSize = True
        Me.lblradiusserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblradiusserver.Location = New System.Drawing.Point(15, 39)
        Me.lblradiusserver.Name = "lblradiusserver"
        Me.lblradiusserver.Size = New System.Drawing.Size(91, 15)
        Me.lblradiusserver.TabIndex = 21
        Me.lblradiusserver.Text = "Radius Servers"
        '
        'lblsecaaaserver
        '
        Me.lblsecaaaserver.AutoSize = True
        Me.lblsecaaaserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsecaaaserver.Location = New System.Drawing.Point(6, 13)
        Me.lblsecaaaserver.Name = "lblsecaaaserver"
        Me.lblsecaaaserver.Size = New System.Drawing.Size(408, 15)
        Me.lblsecaaaserver.TabIndex = 20
        Me.lblsecaaaserver.Text = "Select AAA servers below to override use of default servers on this WLAN"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.chkapcac)
        Me.TabPage3.Controls.Add(Me.chkclientcac)
        Me.TabPage3.Controls.Add(Me.lblclientcac)
        Me.TabPage3.Controls.Add(Me.lblapcac)
        Me.TabPage3.Controls.Add(Me.cbowmmpolicy)
        Me.TabPage3.Controls.Add(Me.lblwmmpolicy)
        Me.TabPage3.Controls.Add(Me.Label25)
        Me.TabPage3.Controls.Add(Me.cboqos)
        Me.TabPage3.Controls.Add(Me.lblqos)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(324, 210)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "QoS"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'chkapcac
        '
        Me.chkapcac.AutoSize = True
        Me.chkapcac.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkapcac.Location = New System.Drawing.Point(155, 129)
        Me.chkapcac.Name = "chkapcac"
        Me.chkapcac.Size = New System.Drawing.Size(69, 19)
        Me.chkapcac.TabIndex = 31
        Me.chkapcac.Text = "Enabled"
        Me.chkapcac.UseVisualStyleBackColor = True
        '
        'chkclientcac
        '
        Me.chkclientcac.AutoSize = True
        Me.chkclientcac.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkclientcac.Location = New System.Drawing.Point(155, 165)
        Me.chkclientcac.Name = "chkclientcac"
        Me.chkclientcac.Size = New System.Drawing.Size(69, 19)
        Me.chkclientcac.TabIndex = 30
        Me.chkclientcac.Text = "Enabled"
        Me.chkclientcac.UseVisualStyleBackColor = True
        '
        'lblclientcac
        '
        Me.lblclientcac.AutoSize = True
        Me.lblclientcac.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblclientcac.Location = New System.Drawing.Point(14, 166)
        Me.lblclientcac.Name = "lblclientcac"
        Me.lblclientcac.Size = New System.Drawing.Size(94, 15)
        Me.lblclientcac.TabIndex = 26
        Me.lblclientcac.Text = "7920 Client CAC"
        '
        'lblapcac
        '
        Me.lblapcac.AutoSize = True
        Me.lblapcac.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblapcac.Location = New System.Drawing.Point(14, 130)
        Me.lblapcac.Name = "lblapcac"
        Me.lblapcac.Size = New System.Drawing.Size(79, 15)
        Me.lblapcac.TabIndex = 25
        Me.lblapcac.Text = "7920 AP CAC"
        '
        'cbowmmpolicy
        '
        Me.cbowmmpolicy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbowmmpolicy.FormattingEnabled = True
        Me.cbowmmpolicy.Items.AddRange(New Object() {"Allowed", "Disabled", "Required"})
        Me.cbowmmpolicy.Location = New System.Drawing.Point(156, 90)
        Me.cbowmmpolicy.Name = "cbowmmpolicy"
        Me.cbowmmpolicy.Size = New System.Drawing.Size(158, 24)
        Me.cbowmmpolicy.TabIndex = 24
        '
        'lblwmmpolicy
        '
        Me.lblwmmpolicy.AutoSize = True
        Me.lblwmmpolicy.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwmmpolicy.Location = New System.Drawing.Point(14, 94)
        Me.lblwmmpolicy.Name = "lblwmmpolicy"
        Me.lblwmmpolicy.Size = New System.Drawing.Size(80, 15)
        Me.lblwmmpolicy.TabIndex = 23
        Me.lblwmmpolicy.Text = "WMM Policy"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 61)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(42, 15)
        Me.Label25.TabIndex = 22
        Me.Label25.Text = "WMM"
        '
        'cboqos
        '
        Me.cboqos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboqos.FormattingEnabled = True
        Me.cboqos.Items.AddRange(New Object() {"Silver (best effort)", "Platinum (voice)", "Gold (video)", "Bronze(background)"})
        Me.cboqos.Location = New System.Drawing.Point(155, 18)
        Me.cboqos.Name = "cboqos"
        Me.cboqos.Size = New System.Drawing.Size(158, 24)
        Me.cboqos.TabIndex = 21
        '
        'lblqos
        '
        Me.lblqos.AutoSize = True
        Me.lblqos.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblqos.Location = New System.Drawing.Point(14, 22)
        Me.lblqos.Name = "lblqos"
        Me.lblqos.Size = New System.Drawing.Size(135, 15)
        Me.lblqos.TabIndex = 20
        Me.lblqos.Text = "Quality of service (QoS)"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.panelwlansadvanced)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(324, 210)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Advanced"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'panelwlansadvanced
        '
        Me.panelwlansadvanced.AutoScroll = True
        Me.panelwlansadvanced.Controls.Add(Me.Label36)
        Me.panelwlansadvanced.Controls.Add(Me.CheckBox8)
        Me.panelwlansadvanced.Controls.Add(Me.CheckBox1)
        Me.panelwlansadvanced.Controls.Add(Me.Label37)
        Me.panelwlansadvanced.Controls.Add(Me.Label38)
        Me.panelwlansadvanced.Controls.Add(Me.txtwlanmaxallowedclients)
        Me.panelwlansadvanced.Controls.Add(Me.CheckBox2)
        Me.panelwlansadvanced.Controls.Add(Me.Label39)
        Me.panelwlansadvanced.Controls.Add(Me.lblwlanensessiontimeout)
        Me.panelwlansadvanced.Controls.Add(Me.Label41)
        Me.panelwlansadvanced.Controls.Add(Me.txtwlanensessiontimeout)
        Me.panelwlansadvanced.Controls.Add(Me.TextBox8)
        Me.panelwlansadvanced.Controls.Add(Me.chkwlanensessiontimeout)
        Me.panelwlansadvanced.Controls.Add(Me.CheckBox7)
        Me.panelwlansadvanced.Controls.Add(Me.lblwlanensessiontimeoutsec)
        Me.panelwlansadvanced.Controls.Add(Me.Label43)
        Me.panelwlansadvanced.Controls.Add(Me.CheckBox4)
        Me.panelwlansadvanced.Controls.Add(Me.ComboBox2)
        Me.panelwlansadvanced.Controls.Add(Me.Label44)
        Me.panelwlansadvanced.Controls.Add(Me.Label45)
        Me.panelwlansadvanced.Controls.Add(Me.Label46)
        Me.panelwlansadvanced.Controls.Add(Me.ComboBox1)
        Me.panelwlansadvanced.Controls.Add(Me.CheckBox5)
        Me.panelwlansadvanced.Controls.Add(Me.Label47)
        Me.panelwlansadvanced.Controls.Add(Me.CheckBox6)
        Me.panelwlansadvanced.Controls.Add(Me.Label48)
        Me.panelwlansadvanced.Location = New System.Drawing.Point(6, 4)
        Me.panelwlansadvanced.Name = "panelwlansadvanced"
        Me.panelwlansadvanced.Size = New System.Drawing.Size(297, 221)
        Me.panelwlansadvanced.TabIndex = 28
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 12)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(117, 15)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Allow AAA override"
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox8.Location = New System.Drawing.Point(186, 394)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(69, 19)
        Me.CheckBox8.TabIndex = 25
        Me.CheckBox8.Text = "Enabled"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(186, 12)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(69, 19)
        Me.CheckBox1.TabIndex = 1
        Me.CheckBox1.Text = "Enabled"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(14, 395)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(109, 15)
        Me.Label37.TabIndex = 24
        Me.Label37.Text = "Static IP Tunneling"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(14, 48)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(141, 15)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "Coverage Hole Detection"
        '
        'txtwlanmaxallowedclients
        '
        Me.txtwlanmaxallowedclients.Location = New System.Drawing.Point(186, 359)
        Me.txtwlanmaxallowedclients.Name = "txtwlanmaxallowedclients"
        Me.txtwlanmaxallowedclients.Size = New System.Drawing.Size(69, 22)
        Me.txtwlanmaxallowedclients.TabIndex = 23
        Me.txtwlanmaxallowedclients.Text = "0"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(186, 48)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(69, 19)
        Me.CheckBox2.TabIndex = 3
        Me.CheckBox2.Text = "Enabled"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(14, 359)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(143, 15)
        Me.Label39.TabIndex = 22
        Me.Label39.Text = "Maximum Allowed clients"
        '
        'lblwlanensessiontimeout
        '
        Me.lblwlanensessiontimeout.AutoSize = True
        Me.lblwlanensessiontimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlanensessiontimeout.Location = New System.Drawing.Point(14, 82)
        Me.lblwlanensessiontimeout.Name = "lblwlanensessiontimeout"
        Me.lblwlanensessiontimeout.Size = New System.Drawing.Size(135, 15)
        Me.lblwlanensessiontimeout.TabIndex = 4
        Me.lblwlanensessiontimeout.Text = "Enable Session Timeout"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(273, 323)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(115, 15)
        Me.Label41.TabIndex = 21
        Me.Label41.Text = "Timeout value(secs)"
        '
        'txtwlanensessiontimeout
        '
        Me.txtwlanensessiontimeout.Location = New System.Drawing.Point(186, 82)
        Me.txtwlanensessiontimeout.Name = "txtwlanensessiontimeout"
        Me.txtwlanensessiontimeout.Size = New System.Drawing.Size(161, 22)
        Me.txtwlanensessiontimeout.TabIndex = 5
        Me.txtwlanensessiontimeout.Text = "1800"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(266, 300)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(161, 22)
        Me.TextBox8.TabIndex = 20
        Me.TextBox8.Text = "60"
        '
        'chkwlanensessiontimeout
        '
        Me.chkwlanensessiontimeout.AutoSize = True
        Me.chkwlanensessiontimeout.Checked = True
        Me.chkwlanensessiontimeout.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkwlanensessiontimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkwlanensessiontimeout.Location = New System.Drawing.Point(168, 85)
        Me.chkwlanensessiontimeout.Name = "chkwlanensessiontimeout"
        Me.chkwlanensessiontimeout.Size = New System.Drawing.Size(15, 14)
        Me.chkwlanensessiontimeout.TabIndex = 6
        Me.chkwlanensessiontimeout.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Checked = True
        Me.CheckBox7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox7.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox7.Location = New System.Drawing.Point(186, 313)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(69, 19)
        Me.CheckBox7.TabIndex = 19
        Me.CheckBox7.Text = "Enabled"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'lblwlanensessiontimeoutsec
        '
        Me.lblwlanensessiontimeoutsec.AutoSize = True
        Me.lblwlanensessiontimeoutsec.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlanensessiontimeoutsec.Location = New System.Drawing.Point(193, 105)
        Me.lblwlanensessiontimeoutsec.Name = "lblwlanensessiontimeoutsec"
        Me.lblwlanensessiontimeoutsec.Size = New System.Drawing.Size(128, 15)
        Me.lblwlanensessiontimeoutsec.TabIndex = 7
        Me.lblwlanensessiontimeoutsec.Text = "Session Timeout(secs)"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(14, 313)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(92, 15)
        Me.Label43.TabIndex = 18
        Me.Label43.Text = "Client Exclusion"
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox4.Location = New System.Drawing.Point(186, 138)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(69, 19)
        Me.CheckBox4.TabIndex = 8
        Me.CheckBox4.Text = "Enabled"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'ComboBox2
        '
        Me.ComboBox2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"Disabled", "Drop", "Forward-upstream"})
        Me.ComboBox2.Location = New System.Drawing.Point(186, 271)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(156, 23)
        Me.ComboBox2.TabIndex = 17
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(14, 138)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(59, 15)
        Me.Label44.TabIndex = 9
        Me.Label44.Text = "Aronet IE"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(14, 274)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(115, 15)
        Me.Label45.TabIndex = 16
        Me.Label45.Text = "P2P blocking Action"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(14, 168)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(112, 15)
        Me.Label46.TabIndex = 10
        Me.Label46.Text = "Diagnostic Channel"
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"None"})
        Me.ComboBox1.Location = New System.Drawing.Point(186, 234)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(84, 23)
        Me.ComboBox1.TabIndex = 15
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox5.Location = New System.Drawing.Point(186, 168)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(69, 19)
        Me.CheckBox5.TabIndex = 11
        Me.CheckBox5.Text = "Enabled"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(14, 237)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(130, 15)
        Me.Label47.TabIndex = 14
        Me.Label47.Text = "Override Interface ACL"
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox6.Location = New System.Drawing.Point(186, 199)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox6.TabIndex = 12
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(14, 199)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(70, 15)
        Me.Label48.TabIndex = 13
        Me.Label48.Text = "IPv6 Enable"
        '
        'cbowlanid
        '
        Me.cbowlanid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbowlanid.FormattingEnabled = True
        Me.cbowlanid.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16"})
        Me.cbowlanid.Location = New System.Drawing.Point(95, 145)
        Me.cbowlanid.Name = "cbowlanid"
        Me.cbowlanid.Size = New System.Drawing.Size(95, 24)
        Me.cbowlanid.TabIndex = 25
        '
        'lblwlanid
        '
        Me.lblwlanid.AutoSize = True
        Me.lblwlanid.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlanid.Location = New System.Drawing.Point(13, 150)
        Me.lblwlanid.Name = "lblwlanid"
        Me.lblwlanid.Size = New System.Drawing.Size(20, 15)
        Me.lblwlanid.TabIndex = 24
        Me.lblwlanid.Text = "ID"
        '
        'txtwlanssid
        '
        Me.txtwlanssid.Location = New System.Drawing.Point(95, 119)
        Me.txtwlanssid.Name = "txtwlanssid"
        Me.txtwlanssid.Size = New System.Drawing.Size(171, 20)
        Me.txtwlanssid.TabIndex = 22
        '
        'lblwlanssid
        '
        Me.lblwlanssid.AutoSize = True
        Me.lblwlanssid.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlanssid.Location = New System.Drawing.Point(13, 121)
        Me.lblwlanssid.Name = "lblwlanssid"
        Me.lblwlanssid.Size = New System.Drawing.Size(34, 15)
        Me.lblwlanssid.TabIndex = 21
        Me.lblwlanssid.Text = "SSID"
        '
        'txtwlanprofname
        '
        Me.txtwlanprofname.Location = New System.Drawing.Point(95, 88)
        Me.txtwlanprofname.Name = "txtwlanprofname"
        Me.txtwlanprofname.Size = New System.Drawing.Size(171, 20)
        Me.txtwlanprofname.TabIndex = 20
        '
        'lblwlanprfname
        '
        Me.lblwlanprfname.AutoSize = True
        Me.lblwlanprfname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlanprfname.Location = New System.Drawing.Point(13, 90)
        Me.lblwlanprfname.Name = "lblwlanprfname"
        Me.lblwlanprfname.Size = New System.Drawing.Size(74, 15)
        Me.lblwlanprfname.TabIndex = 19
        Me.lblwlanprfname.Text = "Profile Name"
        '
        'cbowlantype
        '
        Me.cbowlantype.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbowlantype.FormattingEnabled = True
        Me.cbowlantype.Items.AddRange(New Object() {"WLAN"})
        Me.cbowlantype.Location = New System.Drawing.Point(95, 52)
        Me.cbowlantype.Name = "cbowlantype"
        Me.cbowlantype.Size = New System.Drawing.Size(95, 24)
        Me.cbowlantype.TabIndex = 18
        '
        'lblwlantype
        '
        Me.lblwlantype.AutoSize = True
        Me.lblwlantype.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlantype.Location = New System.Drawing.Point(13, 52)
        Me.lblwlantype.Name = "lblwlantype"
        Me.lblwlantype.Size = New System.Drawing.Size(34, 15)
        Me.lblwlantype.TabIndex = 17
        Me.lblwlantype.Text = "Type"
        '
        'butwlansapply
        '
        Me.butwlansapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butwlansapply.Location = New System.Drawing.Point(337, 9)
        Me.butwlansapply.Name = "butwlansapply"
        Me.butwlansapply.Size = New System.Drawing.Size(86, 24)
        Me.butwlansapply.TabIndex = 3
        Me.butwlansapply.Text = "Apply"
        Me.butwlansapply.UseVisualStyleBackColor = True
        '
        'butwlansback
        '
        Me.butwlansback.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butwlansback.Location = New System.Drawing.Point(245, 9)
        Me.butwlansback.Name = "butwlansback"
        Me.butwlansback.Size = New System.Drawing.Size(86, 24)
        Me.butwlansback.TabIndex = 2
        Me.butwlansback.Text = "Back"
        Me.butwlansback.UseVisualStyleBackColor = True
        '
        'lblwlannew
        '
        Me.lblwlannew.AutoSize = True
        Me.lblwlannew.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlannew.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblwlannew.Location = New System.Drawing.Point(12, 14)
        Me.lblwlannew.Name = "lblwlannew"
        Me.lblwlannew.Size = New System.Drawing.Size(109, 19)
        Me.lblwlannew.TabIndex = 1
        Me.lblwlannew.Text = "WLANS >New"
        '
        'panellocalnetusers
        '
        Me.panellocalnetusers.BackColor = System.Drawing.Color.Snow
        Me.panellocalnetusers.Controls.Add(Me.panellocalnetusers1)
        Me.panellocalnetusers.Controls.Add(Me.butlocnetuserapply)
        Me.panellocalnetusers.Controls.Add(Me.butlocnetusernew)
        Me.panellocalnetusers.Controls.Add(Me.lbllocalnetusers)
        Me.panellocalnetusers.Controls.Add(Me.dglocalnetusers)
        Me.panellocalnetusers.Location = New System.Drawing.Point(570, 175)
        Me.panellocalnetusers.Name = "panellocalnetusers"
        Me.panellocalnetusers.Size = New System.Drawing.Size(94, 74)
        Me.panellocalnetusers.TabIndex = 64
        '
        'panellocalnetusers1
        '
        Me.panellocalnetusers1.BackColor = System.Drawing.Color.Snow
        Me.panellocalnetusers1.Controls.Add(Me.lblnetusername)
        Me.panellocalnetusers1.Controls.Add(Me.lblnetpassword)
        Me.panellocalnetusers1.Controls.Add(Me.lblnetguestuser)
        Me.panellocalnetusers1.Controls.Add(Me.txtnetdescription)
        Me.panellocalnetusers1.Controls.Add(Me.lblnetconfirmpassword)
        Me.panellocalnetusers1.Controls.Add(Me.txtnetconfirmpassword)
        Me.panellocalnetusers1.Controls.Add(Me.lblnetdescription)
        Me.panellocalnetusers1.Controls.Add(Me.txtnetusername)
        Me.panellocalnetusers1.Controls.Add(Me.lblnetwlanprofile)
        Me.panellocalnetusers1.Controls.Add(Me.txtnetpassword)
        Me.panellocalnetusers1.Controls.Add(Me.chknetguestuser)
        Me.panellocalnetusers1.Controls.Add(Me.cbonetwanprofile)
        Me.panellocalnetusers1.Location = New System.Drawing.Point(20, 148)
        Me.panellocalnetusers1.Name = "panellocalnetusers1"
        Me.panellocalnetusers1.Size = New System.Drawing.Size(316, 228)
        Me.panellocalnetusers1.TabIndex = 2
        '
        'lblnetusername
        '
        Me.lblnetusername.AutoSize = True
        Me.lblnetusername.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetusername.Location = New System.Drawing.Point(12, 18)
        Me.lblnetusername.Name = "lblnetusername"
        Me.lblnetusername.Size = New System.Drawing.Size(65, 15)
        Me.lblnetusername.TabIndex = 11
        Me.lblnetusername.Text = "User Name"
        '
        'lblnetpassword
        '
        Me.lblnetpassword.AutoSize = True
        Me.lblnetpassword.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetpassword.Location = New System.Drawing.Point(12, 52)
        Me.lblnetpassword.Name = "lblnetpassword"
        Me.lblnetpassword.Size = New System.Drawing.Size(59, 15)
        Me.lblnetpassword.TabIndex = 12
        Me.lblnetpassword.Text = "Password"
        '
        'lblnetguestuser
        '
        Me.lblnetguestuser.AutoSize = True
        Me.lblnetguestuser.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetguestuser.Location = New System.Drawing.Point(12, 120)
        Me.lblnetguestuser.Name = "lblnetguestuser"
        Me.lblnetguestuser.Size = New System.Drawing.Size(66, 15)
        Me.lblnetguestuser.TabIndex = 14
        Me.lblnetguestuser.Text = "Guest User"
        '
        'txtnetdescription
        '
        Me.txtnetdescription.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnetdescription.Location = New System.Drawing.Point(146, 194)
        Me.txtnetdescription.Name = "txtnetdescription"
        Me.txtnetdescription.Size = New System.Drawing.Size(154, 22)
        Me.txtnetdescription.TabIndex = 6
        '
        'lblnetconfirmpassword
        '
        Me.lblnetconfirmpassword.AutoSize = True
        Me.lblnetconfirmpassword.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetconfirmpassword.Location = New System.Drawing.Point(12, 88)
        Me.lblnetconfirmpassword.Name = "lblnetconfirmpassword"
        Me.lblnetconfirmpassword.Size = New System.Drawing.Size(104, 15)
        Me.lblnetconfirmpassword.TabIndex = 13
        Me.lblnetconfirmpassword.Text = "Confirm Password"
        '
        'txtnetconfirmpassword
        '
        Me.txtnetconfirmpassword.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnetconfirmpassword.Location = New System.Drawing.Point(146, 85)
        Me.txtnetconfirmpassword.Name = "txtnetconfirmpassword"
        Me.txtnetconfirmpassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtnetconfirmpassword.Size = New System.Drawing.Size(154, 22)
        Me.txtnetconfirmpassword.TabIndex = 3
        '
        'lblnetdescription
        '
        Me.lblnetdescription.AutoSize = True
        Me.lblnetdescription.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetdescription.Location = New System.Drawing.Point(12, 196)
        Me.lblnetdescription.Name = "lblnetdescription"
        Me.lblnetdescription.Size = New System.Drawing.Size(69, 15)
        Me.lblnetdescription.TabIndex = 16
        Me.lblnetdescription.Text = "Description"
        '
        'txtnetusername
        '
        Me.txtnetusername.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnetusername.Location = New System.Drawing.Point(146, 18)
        Me.txtnetusername.Name = "txtnetusername"
        Me.txtnetusername.Size = New System.Drawing.Size(154, 22)
        Me.txtnetusername.TabIndex = 1
        '
        'lblnetwlanprofile
        '
        Me.lblnetwlanprofile.AutoSize = True
        Me.lblnetwlanprofile.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetwlanprofile.Location = New System.Drawing.Point(12, 161)
        Me.lblnetwlanprofile.Name = "lblnetwlanprofile"
        Me.lblnetwlanprofile.Size = New System.Drawing.Size(83, 15)
        Me.lblnetwlanprofile.TabIndex = 15
        Me.lblnetwlanprofile.Text = "WLAN Profile"
        '
        'txtnetpassword
        '
        Me.txtnetpassword.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnetpassword.Location = New System.Drawing.Point(146, 50)
        Me.txtnetpassword.Name = "txtnetpassword"
        Me.txtnetpassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtnetpassword.Size = New System.Drawing.Size(154, 22)
        Me.txtnetpassword.TabIndex = 2
        '
        'chknetguestuser
        '
        Me.chknetguestuser.AutoSize = True
        Me.chknetguestuser.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chknetguestuser.Location = New System.Drawing.Point(146, 123)
        Me.chknetguestuser.Name = "chknetguestuser"
        Me.chknetguestuser.Size = New System.Drawing.Size(15, 14)
        Me.chknetguestuser.TabIndex = 4
        Me.chknetguestuser.UseVisualStyleBackColor = True
        '
        'cbonetwanprofile
        '
        Me.cbonetwanprofile.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbonetwanprofile.FormattingEnabled = True
        Me.cbonetwanprofile.Location = New System.Drawing.Point(146, 161)
        Me.cbonetwanprofile.Name = "cbonetwanprofile"
        Me.cbonetwanprofile.Size = New System.Drawing.Size(101, 23)
        Me.cbonetwanprofile.TabIndex = 5
        '
        'butlocnetuserapply
        '
        Me.butlocnetuserapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butlocnetuserapply.Location = New System.Drawing.Point(362, 17)
        Me.butlocnetuserapply.Name = "butlocnetuserapply"
        Me.butlocnetuserapply.Size = New System.Drawing.Size(95, 24)
        Me.butlocnetuserapply.TabIndex = 8
        Me.butlocnetuserapply.Text = "Apply"
        Me.butlocnetuserapply.UseVisualStyleBackColor = True
        '
        'butlocnetusernew
        '
        Me.butlocnetusernew.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butlocnetusernew.Location = New System.Drawing.Point(261, 17)
        Me.butlocnetusernew.Name = "butlocnetusernew"
        Me.butlocnetusernew.Size = New System.Drawing.Size(95, 24)
        Me.butlocnetusernew.TabIndex = 7
        Me.butlocnetusernew.Text = "New"
        Me.butlocnetusernew.UseVisualStyleBackColor = True
        '
        'lbllocalnetusers
        '
        Me.lbllocalnetusers.AutoSize = True
        Me.lbllocalnetusers.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocalnetusers.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lbllocalnetusers.Location = New System.Drawing.Point(27, 22)
        Me.lbllocalnetusers.Name = "lbllocalnetusers"
        Me.lbllocalnetusers.Size = New System.Drawing.Size(118, 19)
        Me.lbllocalnetusers.TabIndex = 10
        Me.lbllocalnetusers.Text = "Local Net Users"
        '
        'dglocalnetusers
        '
        Me.dglocalnetusers.AllowUserToAddRows = False
        Me.dglocalnetusers.AllowUserToDeleteRows = False
        Me.dglocalnetusers.BackgroundColor = System.Drawing.SystemColors.Window
    End Sub

End Class
