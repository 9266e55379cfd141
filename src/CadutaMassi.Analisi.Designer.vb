Partial Class CadutaMassi
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentAnalisi()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CadutaMassi))
        Me.GroupBox6.Controls.Add(Me.c_modri_cr)
        Me.GroupBox6.Controls.Add(Me.c_modri_ck)
        Me.GroupBox6.Controls.Add(Me.c_ris_rnm)
        Me.GroupBox6.Controls.Add(Me.c_ris_rnv)
        Me.GroupBox6.Controls.Add(Me.c_ris_rnm_k)
        Me.GroupBox6.Controls.Add(Me.c_ris_rnv_k)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 277)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(316, 143)
        Me.GroupBox6.TabIndex = 227
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Rimbalzo"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(13, 117)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(20, 14)
        Me.Label75.TabIndex = 130
        Me.Label75.Text = "fF:"
        '
        'c_oc_crsp_cff
        '
        Me.c_oc_crsp_cff.ForeColor = System.Drawing.Color.Black
        Me.c_oc_crsp_cff.Location = New System.Drawing.Point(46, 115)
        Me.c_oc_crsp_cff.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_oc_crsp_cff.Name = "c_oc_crsp_cff"
        Me.c_oc_crsp_cff.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_oc_crsp_cff.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_oc_crsp_cff.Size = New System.Drawing.Size(60, 20)
        Me.c_oc_crsp_cff.TabIndex = 129
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(112, 117)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(23, 14)
        Me.Label74.TabIndex = 128
        Me.Label74.Text = "SF:"
        '
        'c_oc_crsp_csf
        '
        Me.c_oc_crsp_csf.ForeColor = System.Drawing.Color.Black
        Me.c_oc_crsp_csf.Location = New System.Drawing.Point(145, 115)
        Me.c_oc_crsp_csf.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_oc_crsp_csf.Name = "c_oc_crsp_csf"
        Me.c_oc_crsp_csf.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_oc_crsp_csf.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_oc_crsp_csf.Size = New System.Drawing.Size(60, 20)
        Me.c_oc_crsp_csf.TabIndex = 127
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(211, 117)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(24, 14)
        Me.Label73.TabIndex = 126
        Me.Label73.Text = "Vn:"
        '
        'c_oc_crsp_cvn
        '
        Me.c_oc_crsp_cvn.ForeColor = System.Drawing.Color.Black
        Me.c_oc_crsp_cvn.Location = New System.Drawing.Point(244, 115)
        Me.c_oc_crsp_cvn.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_oc_crsp_cvn.Name = "c_oc_crsp_cvn"
        Me.c_oc_crsp_cvn.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_oc_crsp_cvn.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_oc_crsp_cvn.Size = New System.Drawing.Size(60, 20)
        Me.c_oc_crsp_cvn.TabIndex = 125
        '
        'c_modri_cr
        '
        Me.c_modri_cr.AutoSize = True
        Me.c_modri_cr.Location = New System.Drawing.Point(9, 88)
        Me.c_modri_cr.Name = "c_modri_cr"
        Me.c_modri_cr.Size = New System.Drawing.Size(91, 18)
        Me.c_modri_cr.TabIndex = 124
        Me.c_modri_cr.TabStop = True
        Me.c_modri_cr.Text = "Modello CRSP"
        Me.c_modri_cr.UseVisualStyleBackColor = True
        '
        'c_modri_ck
        '
        Me.c_modri_ck.AutoSize = True
        Me.c_modri_ck.Location = New System.Drawing.Point(9, 18)
        Me.c_modri_ck.Name = "c_modri_ck"
        Me.c_modri_ck.Size = New System.Drawing.Size(251, 18)
        Me.c_modri_ck.TabIndex = 120
        Me.c_modri_ck.TabStop = True
        Me.c_modri_ck.Text = "Modello classico con coefficienti di restituzione"
        Me.c_modri_ck.UseVisualStyleBackColor = True
        '
        'c_ris_rnm
        '
        Me.c_ris_rnm.AutoSize = True
        Me.c_ris_rnm.Location = New System.Drawing.Point(17, 64)
        Me.c_ris_rnm.Name = "c_ris_rnm"
        Me.c_ris_rnm.Size = New System.Drawing.Size(172, 18)
        Me.c_ris_rnm.TabIndex = 119
        Me.c_ris_rnm.Text = "Applica correzione a Rn per M"
        Me.ToolTip1.SetToolTip(Me.c_ris_rnm, "Stabilisce se applicare un fattore di scala al" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "coefficiente di restituzione normale in funzione" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "della massa di un masso")
        Me.c_ris_rnm.UseVisualStyleBackColor = True
        '
        'c_ris_rnv
        '
        Me.c_ris_rnv.AutoSize = True
        Me.c_ris_rnv.Location = New System.Drawing.Point(17, 43)
        Me.c_ris_rnv.Name = "c_ris_rnv"
        Me.c_ris_rnv.Size = New System.Drawing.Size(172, 18)
        Me.c_ris_rnv.TabIndex = 118
        Me.c_ris_rnv.Text = "Applica correzione a Rn per V"
        Me.ToolTip1.SetToolTip(Me.c_ris_rnv, "Stabilisce se applicare un fattore di scala al" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "coefficiente di restituzione normale in funzione" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "della velocità perpendicolare al profilo di un masso")
        Me.c_ris_rnv.UseVisualStyleBackColor = True
        '
        'c_ris_rnm_k
        '
        Me.c_ris_rnm_k.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ris_rnm_k.ForeColor = System.Drawing.Color.Black
        Me.c_ris_rnm_k.Location = New System.Drawing.Point(244, 63)
        Me.c_ris_rnm_k.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_ris_rnm_k.Name = "c_ris_rnm_k"
        Me.c_ris_rnm_k.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_ris_rnm_k.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_ris_rnm_k.Size = New System.Drawing.Size(62, 20)
        Me.c_ris_rnm_k.TabIndex = 117
        '
        'c_ris_rnv_k
        '
        Me.c_ris_rnv_k.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ris_rnv_k.ForeColor = System.Drawing.Color.Black
        Me.c_ris_rnv_k.Location = New System.Drawing.Point(244, 40)
        Me.c_ris_rnv_k.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_ris_rnv_k.Name = "c_ris_rnv_k"
        Me.c_ris_rnv_k.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_ris_rnv_k.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_ris_rnv_k.Size = New System.Drawing.Size(62, 20)
        Me.c_ris_rnv_k.TabIndex = 116
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(184, 19)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(62, 12)
        Me.Label26.TabIndex = 114
        Me.Label26.Text = "(scala tempo)"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label34)
        Me.GroupBox4.Controls.Add(Me.Label33)
        Me.GroupBox4.Controls.Add(Me.c_ris_scivXvel)
        Me.GroupBox4.Controls.Add(Me.c_ris_scivXdis)
        Me.GroupBox4.Controls.Add(Me.Label32)
        Me.GroupBox4.Controls.Add(Me.c_ris_scivXtem)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 182)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(316, 89)
        Me.GroupBox4.TabIndex = 225
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Da volo ad attrito se"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(6, 63)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(176, 14)
        Me.Label34.TabIndex = 108
        Me.Label34.Text = "Velocità normale al profilo minore di"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 43)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(219, 14)
        Me.Label33.TabIndex = 107
        Me.Label33.Text = "Rimbalzo con (distanza / diametro) minore di"
        '
        'c_ris_scivXvel
        '
        Me.c_ris_scivXvel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_ris_scivXvel.ForeColor = System.Drawing.Color.Black
        Me.c_ris_scivXvel.Location = New System.Drawing.Point(246, 60)
        Me.c_ris_scivXvel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_ris_scivXvel.Name = "c_ris_scivXvel"
        Me.c_ris_scivXvel.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Velocità, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_ris_scivXvel.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale, 2, 6, -1, 0)
        Me.c_ris_scivXvel.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_ris_scivXvel.Size = New System.Drawing.Size(58, 20)
        Me.c_ris_scivXvel.TabIndex = 106
        '
        'c_ris_scivXdis
        '
        Me.c_ris_scivXdis.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_ris_scivXdis.ForeColor = System.Drawing.Color.Black
        Me.c_ris_scivXdis.Location = New System.Drawing.Point(246, 40)
        Me.c_ris_scivXdis.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_ris_scivXdis.Name = "c_ris_scivXdis"
        Me.c_ris_scivXdis.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_ris_scivXdis.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale, 2, 6, -1, 0)
        Me.c_ris_scivXdis.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_ris_scivXdis.Size = New System.Drawing.Size(58, 20)
        Me.c_ris_scivXdis.TabIndex = 105
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(6, 23)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(139, 14)
        Me.Label32.TabIndex = 104
        Me.Label32.Text = "Tempo tra rimbalzi minore di"
        '
        'c_ris_scivXtem
        '
        Me.c_ris_scivXtem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_ris_scivXtem.ForeColor = System.Drawing.Color.Black
        Me.c_ris_scivXtem.Location = New System.Drawing.Point(246, 20)
        Me.c_ris_scivXtem.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_ris_scivXtem.Name = "c_ris_scivXtem"
        Me.c_ris_scivXtem.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Tempo, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_ris_scivXtem.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale, 2, 6, -1, 0)
        Me.c_ris_scivXtem.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_ris_scivXtem.Size = New System.Drawing.Size(58, 20)
        Me.c_ris_scivXtem.TabIndex = 103
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(45, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 12)
        Me.Label18.TabIndex = 92
        Me.Label18.Text = "AVVIA ANALISI"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.rb_ris_stopXentrambi)
        Me.GroupBox2.Controls.Add(Me.rb_ris_stopXvel)
        Me.GroupBox2.Controls.Add(Me.c_ris_stopXvel)
        Me.GroupBox2.Controls.Add(Me.c_ris_stopXen)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.rb_ris_stopXen)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 493)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(316, 67)
        Me.GroupBox2.TabIndex = 223
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Termina Analisi"
        '
        'rb_ris_stopXentrambi
        '
        Me.rb_ris_stopXentrambi.AutoSize = True
        Me.rb_ris_stopXentrambi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_ris_stopXentrambi.Location = New System.Drawing.Point(154, 29)
        Me.rb_ris_stopXentrambi.Name = "rb_ris_stopXentrambi"
        Me.rb_ris_stopXentrambi.Size = New System.Drawing.Size(105, 18)
        Me.rb_ris_stopXentrambi.TabIndex = 110
        Me.rb_ris_stopXentrambi.Text = "In entrambi i casi"
        Me.rb_ris_stopXentrambi.UseVisualStyleBackColor = True
        '
        'rb_ris_stopXvel
        '
        Me.rb_ris_stopXvel.AutoSize = True
        Me.rb_ris_stopXvel.Checked = True
        Me.rb_ris_stopXvel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_ris_stopXvel.Location = New System.Drawing.Point(8, 19)
        Me.rb_ris_stopXvel.Name = "rb_ris_stopXvel"
        Me.rb_ris_stopXvel.Size = New System.Drawing.Size(72, 18)
        Me.rb_ris_stopXvel.TabIndex = 108
        Me.rb_ris_stopXvel.TabStop = True
        Me.rb_ris_stopXvel.Text = "Velocità <"
        Me.rb_ris_stopXvel.UseVisualStyleBackColor = True
        '
        'c_ris_stopXvel
        '
        Me.c_ris_stopXvel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_ris_stopXvel.ForeColor = System.Drawing.Color.Black
        Me.c_ris_stopXvel.Location = New System.Drawing.Point(83, 18)
        Me.c_ris_stopXvel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_ris_stopXvel.Name = "c_ris_stopXvel"
        Me.c_ris_stopXvel.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Velocità, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_ris_stopXvel.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale, 2, 6, -1, 0)
        Me.c_ris_stopXvel.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_ris_stopXvel.Size = New System.Drawing.Size(58, 20)
        Me.c_ris_stopXvel.TabIndex = 102
        '
        'c_ris_stopXen
        '
        Me.c_ris_stopXen.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_ris_stopXen.ForeColor = System.Drawing.Color.Black
        Me.c_ris_stopXen.Location = New System.Drawing.Point(83, 39)
        Me.c_ris_stopXen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_ris_stopXen.Name = "c_ris_stopXen"
        Me.c_ris_stopXen.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_ris_stopXen.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale, 2, 6, -1, 0)
        Me.c_ris_stopXen.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_ris_stopXen.Size = New System.Drawing.Size(33, 20)
        Me.c_ris_stopXen.TabIndex = 104
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(117, 42)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(20, 14)
        Me.Label25.TabIndex = 107
        Me.Label25.Text = "kJ"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rb_ris_stopXen
        '
        Me.rb_ris_stopXen.AutoSize = True
        Me.rb_ris_stopXen.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_ris_stopXen.Location = New System.Drawing.Point(8, 40)
        Me.rb_ris_stopXen.Name = "rb_ris_stopXen"
        Me.rb_ris_stopXen.Size = New System.Drawing.Size(73, 18)
        Me.rb_ris_stopXen.TabIndex = 109
        Me.rb_ris_stopXen.Text = " Energia <"
        Me.rb_ris_stopXen.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button13.Image = CType(resources.GetObject("Button13.Image"), System.Drawing.Image)
        Me.Button13.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button13.Location = New System.Drawing.Point(121, 31)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(25, 25)
        Me.Button13.TabIndex = 110
        Me.ToolTip1.SetToolTip(Me.Button13, "Avvia la rappresentazione del moto")
        Me.Button13.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.nb_cas_sem)
        Me.GroupBox1.Controls.Add(Me.cb_cas_fis)
        Me.GroupBox1.Controls.Add(Me.rb_ris_scartoNul)
        Me.GroupBox1.Controls.Add(Me.rb_ris_scartoFis)
        Me.GroupBox1.Controls.Add(Me.rb_ris_scartoAle)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 85)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(316, 91)
        Me.GroupBox1.TabIndex = 222
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Parametri Casuali"
        '
        'nb_cas_sem
        '
        Me.nb_cas_sem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nb_cas_sem.Location = New System.Drawing.Point(199, 55)
        Me.nb_cas_sem.Maximum = New Decimal(New Integer() {1000000000, 0, 0, 0})
        Me.nb_cas_sem.Name = "nb_cas_sem"
        Me.nb_cas_sem.Size = New System.Drawing.Size(111, 20)
        Me.nb_cas_sem.TabIndex = 230
        '
        'cb_cas_fis
        '
        Me.cb_cas_fis.AutoSize = True
        Me.cb_cas_fis.Location = New System.Drawing.Point(199, 32)
        Me.cb_cas_fis.Name = "cb_cas_fis"
        Me.cb_cas_fis.Size = New System.Drawing.Size(80, 18)
        Me.cb_cas_fis.TabIndex = 229
        Me.cb_cas_fis.Text = "Seme fisso"
        Me.cb_cas_fis.UseVisualStyleBackColor = True
        '
        'rb_ris_scartoNul
        '
        Me.rb_ris_scartoNul.AutoSize = True
        Me.rb_ris_scartoNul.Checked = True
        Me.rb_ris_scartoNul.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_ris_scartoNul.Location = New System.Drawing.Point(8, 19)
        Me.rb_ris_scartoNul.Name = "rb_ris_scartoNul"
        Me.rb_ris_scartoNul.Size = New System.Drawing.Size(68, 18)
        Me.rb_ris_scartoNul.TabIndex = 222
        Me.rb_ris_scartoNul.TabStop = True
        Me.rb_ris_scartoNul.Text = "Nessuno"
        Me.rb_ris_scartoNul.UseVisualStyleBackColor = True
        '
        'rb_ris_scartoFis
        '
        Me.rb_ris_scartoFis.AutoSize = True
        Me.rb_ris_scartoFis.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_ris_scartoFis.Location = New System.Drawing.Point(8, 43)
        Me.rb_ris_scartoFis.Name = "rb_ris_scartoFis"
        Me.rb_ris_scartoFis.Size = New System.Drawing.Size(158, 18)
        Me.rb_ris_scartoFis.TabIndex = 220
        Me.rb_ris_scartoFis.Text = "Fissi per la vita di un masso"
        Me.rb_ris_scartoFis.UseVisualStyleBackColor = True
        '
        'rb_ris_scartoAle
        '
        Me.rb_ris_scartoAle.AutoSize = True
        Me.rb_ris_scartoAle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_ris_scartoAle.Location = New System.Drawing.Point(8, 67)
        Me.rb_ris_scartoAle.Name = "rb_ris_scartoAle"
        Me.rb_ris_scartoAle.Size = New System.Drawing.Size(148, 18)
        Me.rb_ris_scartoAle.TabIndex = 221
        Me.rb_ris_scartoAle.Text = "Generati ad ogni ""evento"""
        Me.rb_ris_scartoAle.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(52, 39)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 12)
        Me.Label22.TabIndex = 111
        Me.Label22.Text = "ANIMAZIONE"
        '
        'Button18
        '
        Me.Button18.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button18.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button18.Image = CType(resources.GetObject("Button18.Image"), System.Drawing.Image)
        Me.Button18.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button18.Location = New System.Drawing.Point(121, 59)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(24, 24)
        Me.Button18.TabIndex = 216
        Me.Button18.UseVisualStyleBackColor = False
        '
        'Button16
        '
        Me.Button16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button16.Image = CType(resources.GetObject("Button16.Image"), System.Drawing.Image)
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button16.Location = New System.Drawing.Point(152, 31)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(25, 25)
        Me.Button16.TabIndex = 112
        Me.ToolTip1.SetToolTip(Me.Button16, "Arresta la rappresentazione del moto")
        Me.Button16.UseVisualStyleBackColor = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(57, 67)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(58, 12)
        Me.Label36.TabIndex = 217
        Me.Label36.Text = "RELAZIONE"
        '
        'c_rall
        '
        Me.c_rall.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_rall.ForeColor = System.Drawing.Color.Black
        Me.c_rall.Location = New System.Drawing.Point(200, 34)
        Me.c_rall.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_rall.Name = "c_rall"
        Me.c_rall.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Adimensionale, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_rall.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale, 2, 6, -1, 0)
        Me.c_rall.NumValore = 1.0R
        Me.c_rall.Size = New System.Drawing.Size(40, 20)
        Me.c_rall.TabIndex = 113
        '
        'cb_audio
        '
        Me.cb_audio.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb_audio.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.cb_audio.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cb_audio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cb_audio.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_audio.Image = CType(resources.GetObject("cb_audio.Image"), System.Drawing.Image)
        Me.cb_audio.Location = New System.Drawing.Point(255, 31)
        Me.cb_audio.Name = "cb_audio"
        Me.cb_audio.Size = New System.Drawing.Size(25, 25)
        Me.cb_audio.TabIndex = 116
        Me.cb_audio.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(185, 37)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(13, 14)
        Me.Label27.TabIndex = 115
        Me.Label27.Text = "x"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CtrPanTendina4
        '
        Me.CtrPanTendina4.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina4.Controls.Add(Me.Panel4)
        Me.CtrPanTendina4.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.CtrPanTendina4.Location = New System.Drawing.Point(3, 596)
        Me.CtrPanTendina4.Name = "CtrPanTendina4"
        Me.CtrPanTendina4.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina4.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina4.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanTendina4.PanColoreSfondoTitolo1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CtrPanTendina4.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina4.PanImmagine = Nothing
        Me.CtrPanTendina4.PanTitolo = "  Disegno"
        Me.CtrPanTendina4.Size = New System.Drawing.Size(324, 254)
        Me.CtrPanTendina4.TabIndex = 8
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.GroupBox7)
        Me.Panel4.Controls.Add(Me.GroupBox5)
        Me.Panel4.Controls.Add(Me.GroupBox3)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 20)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(322, 232)
        Me.Panel4.TabIndex = 3
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.c_sezineve)
        Me.GroupBox7.Controls.Add(Me.Label46)
        Me.GroupBox7.Controls.Add(Me.c_sezdxmax)
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(316, 77)
        Me.GroupBox7.TabIndex = 227
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Sezioni di campionamento"
        '
        'c_sezineve
        '
        Me.c_sezineve.AutoSize = True
        Me.c_sezineve.Location = New System.Drawing.Point(9, 21)
        Me.c_sezineve.Name = "c_sezineve"
        Me.c_sezineve.Size = New System.Drawing.Size(192, 18)
        Me.c_sezineve.TabIndex = 234
        Me.c_sezineve.Text = "Includi la posizione di tutti gli eventi"
        Me.c_sezineve.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(6, 53)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(184, 14)
        Me.Label46.TabIndex = 233
        Me.Label46.Text = "Passo massimo tra le sezioni definite"
        '
        'c_sezdxmax
        '
        Me.c_sezdxmax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_sezdxmax.ForeColor = System.Drawing.Color.Black
        Me.c_sezdxmax.Location = New System.Drawing.Point(244, 49)
        Me.c_sezdxmax.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_sezdxmax.Name = "c_sezdxmax"
        Me.c_sezdxmax.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Lunghezza, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_sezdxmax.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale, 2, 6, -1, 0)
        Me.c_sezdxmax.NumSegnala = OmniaIS.CtrNumero.NumTipoSegnalazione.solori
        Me.c_sezdxmax.Size = New System.Drawing.Size(62, 20)
        Me.c_sezdxmax.TabIndex = 232
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.rb_dtra_dori)
        Me.GroupBox5.Controls.Add(Me.rb_dtra_vel)
        Me.GroupBox5.Controls.Add(Me.rb_dtra_ene)
        Me.GroupBox5.Controls.Add(Me.rb_dtra_null)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 86)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(316, 65)
        Me.GroupBox5.TabIndex = 226
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Visualizza - traiettorie"
        '
        'rb_dtra_dori
        '
        Me.rb_dtra_dori.AutoSize = True
        Me.rb_dtra_dori.Location = New System.Drawing.Point(154, 43)
        Me.rb_dtra_dori.Name = "rb_dtra_dori"
        Me.rb_dtra_dori.Size = New System.Drawing.Size(117, 18)
        Me.rb_dtra_dori.TabIndex = 3
        Me.rb_dtra_dori.Text = "Distanza da origine"
        Me.rb_dtra_dori.UseVisualStyleBackColor = True
        '
        'rb_dtra_vel
        '
        Me.rb_dtra_vel.AutoSize = True
        Me.rb_dtra_vel.Location = New System.Drawing.Point(154, 19)
        Me.rb_dtra_vel.Name = "rb_dtra_vel"
        Me.rb_dtra_vel.Size = New System.Drawing.Size(63, 18)
        Me.rb_dtra_vel.TabIndex = 2
        Me.rb_dtra_vel.Text = "Velocità"
        Me.rb_dtra_vel.UseVisualStyleBackColor = True
        '
        'rb_dtra_ene
        '
        Me.rb_dtra_ene.AutoSize = True
        Me.rb_dtra_ene.Location = New System.Drawing.Point(8, 43)
        Me.rb_dtra_ene.Name = "rb_dtra_ene"
        Me.rb_dtra_ene.Size = New System.Drawing.Size(61, 18)
        Me.rb_dtra_ene.TabIndex = 1
        Me.rb_dtra_ene.Text = "Energia"
        Me.rb_dtra_ene.UseVisualStyleBackColor = True
        '
        'rb_dtra_null
        '
        Me.rb_dtra_null.AutoSize = True
        Me.rb_dtra_null.Checked = True
        Me.rb_dtra_null.Location = New System.Drawing.Point(8, 19)
        Me.rb_dtra_null.Name = "rb_dtra_null"
        Me.rb_dtra_null.Size = New System.Drawing.Size(95, 18)
        Me.rb_dtra_null.TabIndex = 0
        Me.rb_dtra_null.TabStop = True
        Me.rb_dtra_null.Text = "Nessun valore"
        Me.rb_dtra_null.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.cb_ris_nuMas)
        Me.GroupBox3.Controls.Add(Me.cb_ris_alPro)
        Me.GroupBox3.Controls.Add(Me.cb_ris_velo)
        Me.GroupBox3.Controls.Add(Me.cb_ris_enCin)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 157)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(316, 69)
        Me.GroupBox3.TabIndex = 224
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Visualizza - grafici"
        '
        'cb_ris_nuMas
        '
        Me.cb_ris_nuMas.AutoSize = True
        Me.cb_ris_nuMas.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ris_nuMas.Location = New System.Drawing.Point(154, 44)
        Me.cb_ris_nuMas.Name = "cb_ris_nuMas"
        Me.cb_ris_nuMas.Size = New System.Drawing.Size(85, 16)
        Me.cb_ris_nuMas.TabIndex = 221
        Me.cb_ris_nuMas.Text = "Numero massi"
        Me.cb_ris_nuMas.UseVisualStyleBackColor = True
        '
        'cb_ris_alPro
        '
        Me.cb_ris_alPro.AutoSize = True
        Me.cb_ris_alPro.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ris_alPro.Location = New System.Drawing.Point(8, 44)
        Me.cb_ris_alPro.Name = "cb_ris_alPro"
        Me.cb_ris_alPro.Size = New System.Drawing.Size(97, 16)
        Me.cb_ris_alPro.TabIndex = 220
        Me.cb_ris_alPro.Text = "Altezza sul profilo"
        Me.cb_ris_alPro.UseVisualStyleBackColor = True
        '
        'cb_ris_velo
        '
        Me.cb_ris_velo.AutoSize = True
        Me.cb_ris_velo.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ris_velo.Location = New System.Drawing.Point(154, 19)
        Me.cb_ris_velo.Name = "cb_ris_velo"
        Me.cb_ris_velo.Size = New System.Drawing.Size(57, 16)
        Me.cb_ris_velo.TabIndex = 219
        Me.cb_ris_velo.Text = "Velocità"
        Me.cb_ris_velo.UseVisualStyleBackColor = True
        '
        'cb_ris_enCin
        '
        Me.cb_ris_enCin.AutoSize = True
        Me.cb_ris_enCin.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ris_enCin.Location = New System.Drawing.Point(8, 19)
        Me.cb_ris_enCin.Name = "cb_ris_enCin"
        Me.cb_ris_enCin.Size = New System.Drawing.Size(90, 16)
        Me.cb_ris_enCin.TabIndex = 218
        Me.cb_ris_enCin.Text = "Energia cinetica"
        Me.cb_ris_enCin.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.AutoScroll = True
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage2.Controls.Add(Me.CtrPancolonna_opz)
        Me.TabPage2.ImageIndex = 2
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(356, 745)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Opzioni"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CtrPancolonna_opz
        '
        Me.CtrPancolonna_opz.AutoSize = True
        Me.CtrPancolonna_opz.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPancolonna_opz.Controls.Add(Me.CtrPanTendina1)
        Me.CtrPancolonna_opz.Controls.Add(Me.CtrPanTendina2)
        Me.CtrPancolonna_opz.Location = New System.Drawing.Point(3, 6)
        Me.CtrPancolonna_opz.Name = "CtrPancolonna_opz"
        Me.CtrPancolonna_opz.Size = New System.Drawing.Size(329, 584)
        Me.CtrPancolonna_opz.TabIndex = 82
        '
        'CtrPanTendina1
        '
        Me.CtrPanTendina1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina1.Controls.Add(Me.Panel9)
        Me.CtrPanTendina1.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.CtrPanTendina1.Location = New System.Drawing.Point(3, 3)
        Me.CtrPanTendina1.Name = "CtrPanTendina1"
        Me.CtrPanTendina1.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina1.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina1.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CtrPanTendina1.PanColoreSfondoTitolo1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanTendina1.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina1.PanImmagine = Nothing
        Me.CtrPanTendina1.PanTitolo = "  Opzioni"
        Me.CtrPanTendina1.Size = New System.Drawing.Size(323, 284)
        Me.CtrPanTendina1.TabIndex = 7
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label50)
        Me.Panel9.Controls.Add(Me.cb_tnc)
        Me.Panel9.Controls.Add(Me.lb_col_barsup)
        Me.Panel9.Controls.Add(Me.cb_griglia)
        Me.Panel9.Controls.Add(Me.Button14)
        Me.Panel9.Controls.Add(Me.Label11)
        Me.Panel9.Controls.Add(Me.cb_traiett)
        Me.Panel9.Controls.Add(Me.c_gri_dx)
        Me.Panel9.Controls.Add(Me.lb_col_traMin)
        Me.Panel9.Controls.Add(Me.Label10)
        Me.Panel9.Controls.Add(Me.Button6)
        Me.Panel9.Controls.Add(Me.cb_spostVert)
        Me.Panel9.Controls.Add(Me.lb_col_traMax)
        Me.Panel9.Controls.Add(Me.c_gri_dy)
        Me.Panel9.Controls.Add(Me.Button11)
        Me.Panel9.Controls.Add(Me.cb_numVert)
        Me.Panel9.Controls.Add(Me.lb_col_enerMin)
        Me.Panel9.Controls.Add(Me.cb_coordVert)
        Me.Panel9.Controls.Add(Me.Button19)
        Me.Panel9.Controls.Add(Me.Button7)
        Me.Panel9.Controls.Add(Me.lb_col_enerMed)
        Me.Panel9.Controls.Add(Me.lb_col_sfondo)
        Me.Panel9.Controls.Add(Me.Button20)
        Me.Panel9.Controls.Add(Me.Button12)
        Me.Panel9.Controls.Add(Me.lb_col_enerMax)
        Me.Panel9.Controls.Add(Me.lb_col_bar)
        Me.Panel9.Controls.Add(Me.Button21)
        Me.Panel9.Controls.Add(Me.Label23)
        Me.Panel9.Controls.Add(Me.cb_quoFron)
        Me.Panel9.Controls.Add(Me.cb_carter)
        Me.Panel9.Controls.Add(Me.Label21)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(0, 20)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(321, 262)
        Me.Panel9.TabIndex = 3
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(8, 95)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(49, 12)
        Me.Label50.TabIndex = 144
        Me.Label50.Text = "Scala testi"
        '
        'cb_tnc
        '
        Me.cb_tnc.DecimalPlaces = 2
        Me.cb_tnc.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.cb_tnc.Location = New System.Drawing.Point(10, 110)
        Me.cb_tnc.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.cb_tnc.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.cb_tnc.Name = "cb_tnc"
        Me.cb_tnc.Size = New System.Drawing.Size(74, 20)
        Me.cb_tnc.TabIndex = 143
        Me.cb_tnc.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'lb_col_barsup
        '
        Me.lb_col_barsup.BackColor = System.Drawing.Color.Transparent
        Me.lb_col_barsup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_col_barsup.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_col_barsup.Location = New System.Drawing.Point(197, 90)
        Me.lb_col_barsup.Name = "lb_col_barsup"
        Me.lb_col_barsup.Size = New System.Drawing.Size(90, 14)
        Me.lb_col_barsup.TabIndex = 142
        Me.lb_col_barsup.Text = "barriere (zona sup)"
        Me.lb_col_barsup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_griglia
        '
        Me.cb_griglia.AutoSize = True
        Me.cb_griglia.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_griglia.Location = New System.Drawing.Point(10, 6)
        Me.cb_griglia.Name = "cb_griglia"
        Me.cb_griglia.Size = New System.Drawing.Size(91, 16)
        Me.cb_griglia.TabIndex = 72
        Me.cb_griglia.Text = "visualizza griglia"
        Me.cb_griglia.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.Image = CType(resources.GetObject("Button14.Image"), System.Drawing.Image)
        Me.Button14.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button14.Location = New System.Drawing.Point(171, 84)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(25, 25)
        Me.Button14.TabIndex = 141
        Me.ToolTip1.SetToolTip(Me.Button14, "modifica colore delle barriere")
        Me.Button14.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 12)
        Me.Label11.TabIndex = 66
        Me.Label11.Text = "passo X ="
        '
        'cb_traiett
        '
        Me.cb_traiett.AutoSize = True
        Me.cb_traiett.Checked = True
        Me.cb_traiett.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_traiett.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_traiett.Location = New System.Drawing.Point(9, 240)
        Me.cb_traiett.Name = "cb_traiett"
        Me.cb_traiett.Size = New System.Drawing.Size(65, 16)
        Me.cb_traiett.TabIndex = 140
        Me.cb_traiett.Text = "Traiettorie"
        Me.cb_traiett.UseVisualStyleBackColor = True
        '
        'c_gri_dx
        '
        Me.c_gri_dx.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_gri_dx.ForeColor = System.Drawing.Color.Black
        Me.c_gri_dx.Location = New System.Drawing.Point(56, 22)
        Me.c_gri_dx.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_gri_dx.Name = "c_gri_dx"
        Me.c_gri_dx.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Lunghezza, OmniaIS.UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_gri_dx.NumValore = 50.0R
        Me.c_gri_dx.Size = New System.Drawing.Size(40, 18)
        Me.c_gri_dx.TabIndex = 67
        '
        'lb_col_traMin
        '
        Me.lb_col_traMin.BackColor = System.Drawing.Color.Transparent
        Me.lb_col_traMin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_col_traMin.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_col_traMin.Location = New System.Drawing.Point(197, 146)
        Me.lb_col_traMin.Name = "lb_col_traMin"
        Me.lb_col_traMin.Size = New System.Drawing.Size(90, 14)
        Me.lb_col_traMin.TabIndex = 120
        Me.lb_col_traMin.Text = "traiettorie (Min)"
        Me.lb_col_traMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(7, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 12)
        Me.Label10.TabIndex = 68
        Me.Label10.Text = "passo Z ="
    End Sub

End Class
