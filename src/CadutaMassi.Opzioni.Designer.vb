Partial Class CadutaMassi
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentOpzioni()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CadutaMassi))
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button6.Location = New System.Drawing.Point(171, 140)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(25, 25)
        Me.Button6.TabIndex = 119
        Me.ToolTip1.SetToolTip(Me.Button6, "modifica colore delle traiettorie a % minima")
        Me.Button6.UseVisualStyleBackColor = False
        '
        'cb_spostVert
        '
        Me.cb_spostVert.AutoSize = True
        Me.cb_spostVert.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_spostVert.Location = New System.Drawing.Point(10, 65)
        Me.cb_spostVert.Name = "cb_spostVert"
        Me.cb_spostVert.Size = New System.Drawing.Size(120, 16)
        Me.cb_spostVert.TabIndex = 74
        Me.cb_spostVert.Text = "Sposta Vertici elementi"
        Me.cb_spostVert.UseVisualStyleBackColor = True
        '
        'lb_col_traMax
        '
        Me.lb_col_traMax.BackColor = System.Drawing.Color.Transparent
        Me.lb_col_traMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_col_traMax.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_col_traMax.Location = New System.Drawing.Point(197, 122)
        Me.lb_col_traMax.Name = "lb_col_traMax"
        Me.lb_col_traMax.Size = New System.Drawing.Size(90, 14)
        Me.lb_col_traMax.TabIndex = 116
        Me.lb_col_traMax.Text = "traiettorie (Max)"
        Me.lb_col_traMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_gri_dy
        '
        Me.c_gri_dy.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_gri_dy.ForeColor = System.Drawing.Color.Black
        Me.c_gri_dy.Location = New System.Drawing.Point(56, 39)
        Me.c_gri_dy.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_gri_dy.Name = "c_gri_dy"
        Me.c_gri_dy.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Lunghezza, OmniaIS.UMis.TipoDimensione.Spostamento, 1.0R)
        Me.c_gri_dy.NumValore = 50
        Me.c_gri_dy.Size = New System.Drawing.Size(40, 18)
        Me.c_gri_dy.TabIndex = 69
        '
        'Button11
        '
        Me.Button11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.Image = CType(resources.GetObject("Button11.Image"), System.Drawing.Image)
        Me.Button11.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button11.Location = New System.Drawing.Point(171, 116)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(25, 25)
        Me.Button11.TabIndex = 115
        Me.ToolTip1.SetToolTip(Me.Button11, "modifica colore delle traiettorie a % massima")
        Me.Button11.UseVisualStyleBackColor = False
        '
        'cb_numVert
        '
        Me.cb_numVert.AutoSize = True
        Me.cb_numVert.Checked = True
        Me.cb_numVert.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_numVert.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_numVert.Location = New System.Drawing.Point(10, 152)
        Me.cb_numVert.Name = "cb_numVert"
        Me.cb_numVert.Size = New System.Drawing.Size(83, 16)
        Me.cb_numVert.TabIndex = 75
        Me.cb_numVert.Text = "Numeri Vertici"
        Me.cb_numVert.UseVisualStyleBackColor = True
        '
        'lb_col_enerMin
        '
        Me.lb_col_enerMin.BackColor = System.Drawing.Color.Transparent
        Me.lb_col_enerMin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_col_enerMin.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_col_enerMin.Location = New System.Drawing.Point(196, 225)
        Me.lb_col_enerMin.Name = "lb_col_enerMin"
        Me.lb_col_enerMin.Size = New System.Drawing.Size(90, 14)
        Me.lb_col_enerMin.TabIndex = 114
        Me.lb_col_enerMin.Text = "grafici (Min)"
        Me.lb_col_enerMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_coordVert
        '
        Me.cb_coordVert.AutoSize = True
        Me.cb_coordVert.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_coordVert.Location = New System.Drawing.Point(9, 196)
        Me.cb_coordVert.Name = "cb_coordVert"
        Me.cb_coordVert.Size = New System.Drawing.Size(81, 16)
        Me.cb_coordVert.TabIndex = 76
        Me.cb_coordVert.Text = "Coord. Vertici"
        Me.cb_coordVert.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button19.Image = CType(resources.GetObject("Button19.Image"), System.Drawing.Image)
        Me.Button19.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button19.Location = New System.Drawing.Point(170, 219)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(25, 25)
        Me.Button19.TabIndex = 113
        Me.ToolTip1.SetToolTip(Me.Button19, "modifica colore delle traiettorie a % minima")
        Me.Button19.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
        Me.Button7.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button7.Location = New System.Drawing.Point(170, 30)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(25, 25)
        Me.Button7.TabIndex = 90
        Me.ToolTip1.SetToolTip(Me.Button7, "modifica colore dello sfondo del disegno")
        Me.Button7.UseVisualStyleBackColor = False
        '
        'lb_col_enerMed
        '
        Me.lb_col_enerMed.BackColor = System.Drawing.Color.Black
        Me.lb_col_enerMed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_col_enerMed.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_col_enerMed.ForeColor = System.Drawing.Color.White
        Me.lb_col_enerMed.Location = New System.Drawing.Point(196, 177)
        Me.lb_col_enerMed.Name = "lb_col_enerMed"
        Me.lb_col_enerMed.Size = New System.Drawing.Size(90, 14)
        Me.lb_col_enerMed.TabIndex = 112
        Me.lb_col_enerMed.Text = "grafici"
        Me.lb_col_enerMed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_col_sfondo
        '
        Me.lb_col_sfondo.BackColor = System.Drawing.Color.Transparent
        Me.lb_col_sfondo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_col_sfondo.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_col_sfondo.Location = New System.Drawing.Point(196, 36)
        Me.lb_col_sfondo.Name = "lb_col_sfondo"
        Me.lb_col_sfondo.Size = New System.Drawing.Size(90, 14)
        Me.lb_col_sfondo.TabIndex = 92
        Me.lb_col_sfondo.Text = "sfondo"
        Me.lb_col_sfondo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button20
        '
        Me.Button20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button20.Image = CType(resources.GetObject("Button20.Image"), System.Drawing.Image)
        Me.Button20.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button20.Location = New System.Drawing.Point(170, 171)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(25, 25)
        Me.Button20.TabIndex = 111
        Me.ToolTip1.SetToolTip(Me.Button20, "modifica colore della traiettoria media")
        Me.Button20.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.Image = CType(resources.GetObject("Button12.Image"), System.Drawing.Image)
        Me.Button12.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button12.Location = New System.Drawing.Point(171, 61)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(25, 25)
        Me.Button12.TabIndex = 97
        Me.ToolTip1.SetToolTip(Me.Button12, "modifica colore delle barriere")
        Me.Button12.UseVisualStyleBackColor = False
        '
        'lb_col_enerMax
        '
        Me.lb_col_enerMax.BackColor = System.Drawing.Color.Transparent
        Me.lb_col_enerMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_col_enerMax.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_col_enerMax.Location = New System.Drawing.Point(196, 201)
        Me.lb_col_enerMax.Name = "lb_col_enerMax"
        Me.lb_col_enerMax.Size = New System.Drawing.Size(90, 14)
        Me.lb_col_enerMax.TabIndex = 110
        Me.lb_col_enerMax.Text = "grafici (Max)"
        Me.lb_col_enerMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_col_bar
        '
        Me.lb_col_bar.BackColor = System.Drawing.Color.Transparent
        Me.lb_col_bar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_col_bar.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_col_bar.Location = New System.Drawing.Point(197, 67)
        Me.lb_col_bar.Name = "lb_col_bar"
        Me.lb_col_bar.Size = New System.Drawing.Size(90, 14)
        Me.lb_col_bar.TabIndex = 98
        Me.lb_col_bar.Text = "barriere"
        Me.lb_col_bar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button21
        '
        Me.Button21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button21.Image = CType(resources.GetObject("Button21.Image"), System.Drawing.Image)
        Me.Button21.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button21.Location = New System.Drawing.Point(170, 195)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(25, 25)
        Me.Button21.TabIndex = 109
        Me.ToolTip1.SetToolTip(Me.Button21, "modifica colore delle traiettorie a % massima")
        Me.Button21.UseVisualStyleBackColor = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(168, 11)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(37, 14)
        Me.Label23.TabIndex = 99
        Me.Label23.Text = "Colori:"
        '
        'cb_quoFron
        '
        Me.cb_quoFron.AutoSize = True
        Me.cb_quoFron.Checked = True
        Me.cb_quoFron.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_quoFron.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_quoFron.Location = New System.Drawing.Point(10, 174)
        Me.cb_quoFron.Name = "cb_quoFron"
        Me.cb_quoFron.Size = New System.Drawing.Size(79, 16)
        Me.cb_quoFron.TabIndex = 108
        Me.cb_quoFron.Text = "Quote Profilo"
        Me.cb_quoFron.UseVisualStyleBackColor = True
        '
        'cb_carter
        '
        Me.cb_carter.AutoSize = True
        Me.cb_carter.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_carter.Location = New System.Drawing.Point(9, 218)
        Me.cb_carter.Name = "cb_carter"
        Me.cb_carter.Size = New System.Drawing.Size(86, 16)
        Me.cb_carter.TabIndex = 102
        Me.cb_carter.Text = "Caratt. Terreno"
        Me.cb_carter.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(7, 133)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 14)
        Me.Label21.TabIndex = 103
        Me.Label21.Text = "Visualizza:"
        '
        'CtrPanTendina2
        '
        Me.CtrPanTendina2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina2.Controls.Add(Me.Panel10)
        Me.CtrPanTendina2.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.CtrPanTendina2.Location = New System.Drawing.Point(3, 293)
        Me.CtrPanTendina2.Name = "CtrPanTendina2"
        Me.CtrPanTendina2.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina2.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina2.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanTendina2.PanColoreSfondoTitolo1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CtrPanTendina2.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina2.PanImmagine = Nothing
        Me.CtrPanTendina2.PanTitolo = "  Coefficienti di sicurezza per le barriere:"
        Me.CtrPanTendina2.Size = New System.Drawing.Size(323, 288)
        Me.CtrPanTendina2.TabIndex = 8
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.Label35)
        Me.Panel10.Controls.Add(Me.c_bar_fs_desc)
        Me.Panel10.Controls.Add(Me.c_bar_fs)
        Me.Panel10.Controls.Add(Me.Label37)
        Me.Panel10.Controls.Add(Me.c_bar_fs_gbr)
        Me.Panel10.Controls.Add(Me.Button24)
        Me.Panel10.Controls.Add(Me.Label38)
        Me.Panel10.Controls.Add(Me.Button25)
        Me.Panel10.Controls.Add(Me.c_bar_fs_gba)
        Me.Panel10.Controls.Add(Me.Label49)
        Me.Panel10.Controls.Add(Me.Label39)
        Me.Panel10.Controls.Add(Me.c_bar_fs_gei)
        Me.Panel10.Controls.Add(Me.c_bar_fs_grt)
        Me.Panel10.Controls.Add(Me.Label40)
        Me.Panel10.Controls.Add(Me.Label44)
        Me.Panel10.Controls.Add(Me.c_bar_fs_gmo)
        Me.Panel10.Controls.Add(Me.c_bar_fs_gdb)
        Me.Panel10.Controls.Add(Me.Label41)
        Me.Panel10.Controls.Add(Me.Label43)
        Me.Panel10.Controls.Add(Me.c_bar_fs_gpb)
        Me.Panel10.Controls.Add(Me.c_bar_fs_gvb)
        Me.Panel10.Controls.Add(Me.Label42)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(0, 20)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(321, 266)
        Me.Panel10.TabIndex = 3
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(3, 32)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(34, 14)
        Me.Label35.TabIndex = 123
        Me.Label35.Text = "Nome"
        '
        'c_bar_fs_desc
        '
        Me.c_bar_fs_desc.Location = New System.Drawing.Point(56, 29)
        Me.c_bar_fs_desc.Name = "c_bar_fs_desc"
        Me.c_bar_fs_desc.Size = New System.Drawing.Size(254, 20)
        Me.c_bar_fs_desc.TabIndex = 122
        '
        'c_bar_fs
        '
        Me.c_bar_fs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bar_fs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_bar_fs.FormattingEnabled = True
        Me.c_bar_fs.Location = New System.Drawing.Point(6, 3)
        Me.c_bar_fs.Name = "c_bar_fs"
        Me.c_bar_fs.Size = New System.Drawing.Size(305, 22)
        Me.c_bar_fs.TabIndex = 121
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(3, 209)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(151, 14)
        Me.Label37.TabIndex = 120
        Me.Label37.Text = "Coeff. per resistenza barriera"
        '
        'c_bar_fs_gbr
        '
        Me.c_bar_fs_gbr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bar_fs_gbr.Location = New System.Drawing.Point(261, 205)
        Me.c_bar_fs_gbr.Name = "c_bar_fs_gbr"
        Me.c_bar_fs_gbr.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Adimensionale, 1.0R)
        Me.c_bar_fs_gbr.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.Aggiungi
        Me.c_bar_fs_gbr.Size = New System.Drawing.Size(50, 20)
        Me.c_bar_fs_gbr.TabIndex = 119
        '
        'Button24
        '
        Me.Button24.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button24.Image = CType(resources.GetObject("Button24.Image"), System.Drawing.Image)
        Me.Button24.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button24.Location = New System.Drawing.Point(3, 236)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(25, 25)
        Me.Button24.TabIndex = 88
        Me.Button24.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(3, 187)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(135, 14)
        Me.Label38.TabIndex = 118
        Me.Label38.Text = "Coeff. per altezza barriera"
        '
        'Button25
        '
        Me.Button25.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button25.Image = CType(resources.GetObject("Button25.Image"), System.Drawing.Image)
        Me.Button25.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button25.Location = New System.Drawing.Point(28, 236)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(25, 25)
        Me.Button25.TabIndex = 89
        Me.Button25.UseVisualStyleBackColor = False
        '
        'c_bar_fs_gba
        '
        Me.c_bar_fs_gba.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bar_fs_gba.Location = New System.Drawing.Point(261, 183)
        Me.c_bar_fs_gba.Name = "c_bar_fs_gba"
        Me.c_bar_fs_gba.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Adimensionale, 1.0R)
        Me.c_bar_fs_gba.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.Aggiungi
        Me.c_bar_fs_gba.Size = New System.Drawing.Size(50, 20)
        Me.c_bar_fs_gba.TabIndex = 117
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(54, 243)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(130, 12)
        Me.Label49.TabIndex = 90
        Me.Label49.Text = "(aggiungi/elimina  coefficienti)"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(3, 164)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(143, 14)
        Me.Label39.TabIndex = 116
        Me.Label39.Text = "Coeff. per energia di impatto"
        '
        'c_bar_fs_gei
        '
        Me.c_bar_fs_gei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bar_fs_gei.Location = New System.Drawing.Point(261, 161)
        Me.c_bar_fs_gei.Name = "c_bar_fs_gei"
        Me.c_bar_fs_gei.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Adimensionale, 1.0R)
        Me.c_bar_fs_gei.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.Aggiungi
        Me.c_bar_fs_gei.Size = New System.Drawing.Size(50, 20)
        Me.c_bar_fs_gei.TabIndex = 115
        '
        'c_bar_fs_grt
        '
        Me.c_bar_fs_grt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bar_fs_grt.Location = New System.Drawing.Point(261, 51)
        Me.c_bar_fs_grt.Name = "c_bar_fs_grt"
        Me.c_bar_fs_grt.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Adimensionale, 1.0R)
        Me.c_bar_fs_grt.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.Aggiungi
        Me.c_bar_fs_grt.Size = New System.Drawing.Size(50, 20)
        Me.c_bar_fs_grt.TabIndex = 105
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(3, 143)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(143, 14)
        Me.Label40.TabIndex = 114
        Me.Label40.Text = "Coeff. per modello di calcolo"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(3, 54)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(145, 14)
        Me.Label44.TabIndex = 106
        Me.Label44.Text = "Coeff. per rilievo topografico"
        '
        'c_bar_fs_gmo
        '
        Me.c_bar_fs_gmo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bar_fs_gmo.Location = New System.Drawing.Point(261, 139)
        Me.c_bar_fs_gmo.Name = "c_bar_fs_gmo"
        Me.c_bar_fs_gmo.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Adimensionale, 1.0R)
        Me.c_bar_fs_gmo.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.Aggiungi
        Me.c_bar_fs_gmo.Size = New System.Drawing.Size(50, 20)
        Me.c_bar_fs_gmo.TabIndex = 113
        '
        'c_bar_fs_gdb
        '
        Me.c_bar_fs_gdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bar_fs_gdb.Location = New System.Drawing.Point(261, 73)
        Me.c_bar_fs_gdb.Name = "c_bar_fs_gdb"
        Me.c_bar_fs_gdb.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Adimensionale, 1.0R)
        Me.c_bar_fs_gdb.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.Aggiungi
        Me.c_bar_fs_gdb.Size = New System.Drawing.Size(50, 20)
        Me.c_bar_fs_gdb.TabIndex = 107
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(3, 121)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(185, 14)
        Me.Label41.TabIndex = 112
        Me.Label41.Text = "Coeff. per peso di volume dei blocchi"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(3, 77)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(154, 14)
        Me.Label43.TabIndex = 108
        Me.Label43.Text = "Coeff. per diametro dei blocchi"
        '
        'c_bar_fs_gpb
        '
        Me.c_bar_fs_gpb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bar_fs_gpb.Location = New System.Drawing.Point(261, 117)
        Me.c_bar_fs_gpb.Name = "c_bar_fs_gpb"
        Me.c_bar_fs_gpb.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Adimensionale, 1.0R)
        Me.c_bar_fs_gpb.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.Aggiungi
        Me.c_bar_fs_gpb.Size = New System.Drawing.Size(50, 20)
        Me.c_bar_fs_gpb.TabIndex = 111
        '
        'c_bar_fs_gvb
        '
        Me.c_bar_fs_gvb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bar_fs_gvb.Location = New System.Drawing.Point(261, 95)
        Me.c_bar_fs_gvb.Name = "c_bar_fs_gvb"
        Me.c_bar_fs_gvb.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Adimensionale, 1.0R)
        Me.c_bar_fs_gvb.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.Aggiungi
        Me.c_bar_fs_gvb.Size = New System.Drawing.Size(50, 20)
        Me.c_bar_fs_gvb.TabIndex = 109
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(3, 100)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(147, 14)
        Me.Label42.TabIndex = 110
        Me.Label42.Text = "Coeff. per volume dei blocchi"
        '
        'c_iml_tablat
        '
        Me.c_iml_tablat.ImageStream = CType(resources.GetObject("c_iml_tablat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_iml_tablat.TransparentColor = System.Drawing.Color.Transparent
        Me.c_iml_tablat.Images.SetKeyName(0, "data_edit.png")
        Me.c_iml_tablat.Images.SetKeyName(1, "gears_run.png")
        Me.c_iml_tablat.Images.SetKeyName(2, "gears_preferences.png")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(976, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'c_cmd_coda
        '
        Me.c_cmd_coda.NumeroMax = 2
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 200
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CadutaMassi
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(976, 798)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "CadutaMassi"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Caduta Massi"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.cad_cm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.menu_mouse.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.CtrPancolonna_dati1.ResumeLayout(False)
        Me.CtrPanTendina_profilo.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.CtrPanTendina_masso.ResumeLayout(False)
        Me.CtrPanTendina_masso.PerformLayout()
        Me.CtrPanTendina_barriere.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.CtrPancolonna_dati2.ResumeLayout(False)
        Me.CtrPanTendina_terreno.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.CtrPanTendina_foresta.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.CtrPancolonna_ris.ResumeLayout(False)
        Me.CtrPanTendina3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Rotoscivolamento.ResumeLayout(False)
        Me.Rotoscivolamento.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nb_cas_sem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CtrPanTendina4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.CtrPancolonna_opz.ResumeLayout(False)
        Me.CtrPanTendina1.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.cb_tnc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CtrPanTendina2.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
