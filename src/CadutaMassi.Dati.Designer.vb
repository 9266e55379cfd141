Partial Class CadutaMassi
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentDati()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CadutaMassi))
        '
        'c_M_Vv_sdv
        '
        Me.c_M_Vv_sdv.Location = New System.Drawing.Point(226, 133)
        Me.c_M_Vv_sdv.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_Vv_sdv.Name = "c_M_Vv_sdv"
        Me.c_M_Vv_sdv.NumGrandezza = New OmniaIS.UMisGrandezza("", 12, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_Vv_sdv.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.DecimaleFisso, 2, 6, -1, 0)
        Me.c_M_Vv_sdv.Size = New System.Drawing.Size(55, 20)
        Me.c_M_Vv_sdv.TabIndex = 87
        '
        'c_M_Vh_sdv
        '
        Me.c_M_Vh_sdv.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_Vh_sdv.ForeColor = System.Drawing.Color.Black
        Me.c_M_Vh_sdv.Location = New System.Drawing.Point(226, 114)
        Me.c_M_Vh_sdv.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_Vh_sdv.Name = "c_M_Vh_sdv"
        Me.c_M_Vh_sdv.NumGrandezza = New OmniaIS.UMisGrandezza("", 12, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_Vh_sdv.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.DecimaleFisso, 2, 6, -1, 0)
        Me.c_M_Vh_sdv.Size = New System.Drawing.Size(55, 20)
        Me.c_M_Vh_sdv.TabIndex = 85
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(152, 196)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(82, 14)
        Me.Label14.TabIndex = 84
        Me.Label14.Text = "n° di massi ="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_num
        '
        Me.c_M_num.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_num.ForeColor = System.Drawing.Color.Black
        Me.c_M_num.Location = New System.Drawing.Point(240, 193)
        Me.c_M_num.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_num.Name = "c_M_num"
        Me.c_M_num.NumGrandezza = New OmniaIS.UMisGrandezza("", 0, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_num.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.DecimaleFisso, 2, 6, -1, 0)
        Me.c_M_num.Size = New System.Drawing.Size(42, 20)
        Me.c_M_num.TabIndex = 83
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(99, 176)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 14)
        Me.Label9.TabIndex = 82
        Me.Label9.Text = "peso vol. ="
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_P
        '
        Me.c_M_P.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_P.ForeColor = System.Drawing.Color.Black
        Me.c_M_P.Location = New System.Drawing.Point(175, 173)
        Me.c_M_P.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_P.Name = "c_M_P"
        Me.c_M_P.NumGrandezza = New OmniaIS.UMisGrandezza("", 10, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_P.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.DecimaleFisso, 2, 6, -1, 0)
        Me.c_M_P.Size = New System.Drawing.Size(106, 20)
        Me.c_M_P.TabIndex = 81
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(119, 136)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(31, 14)
        Me.Label8.TabIndex = 80
        Me.Label8.Text = "Vv ="
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_Vv
        '
        Me.c_M_Vv.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_Vv.ForeColor = System.Drawing.Color.Black
        Me.c_M_Vv.Location = New System.Drawing.Point(151, 133)
        Me.c_M_Vv.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_Vv.Name = "c_M_Vv"
        Me.c_M_Vv.NumGrandezza = New OmniaIS.UMisGrandezza("", 12, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_Vv.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.DecimaleFisso, 2, 6, -1, 0)
        Me.c_M_Vv.Size = New System.Drawing.Size(58, 20)
        Me.c_M_Vv.TabIndex = 79
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(119, 117)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 14)
        Me.Label7.TabIndex = 78
        Me.Label7.Text = "Vh ="
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_Vh
        '
        Me.c_M_Vh.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_Vh.ForeColor = System.Drawing.Color.Black
        Me.c_M_Vh.Location = New System.Drawing.Point(151, 114)
        Me.c_M_Vh.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_Vh.Name = "c_M_Vh"
        Me.c_M_Vh.NumGrandezza = New OmniaIS.UMisGrandezza("", 12, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_Vh.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.DecimaleFisso, 2, 6, -1, 0)
        Me.c_M_Vh.Size = New System.Drawing.Size(58, 20)
        Me.c_M_Vh.TabIndex = 77
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(123, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 17)
        Me.Label6.TabIndex = 76
        Me.Label6.Text = "(dati per cinematismo)"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(-4, 159)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 14)
        Me.Label3.TabIndex = 73
        Me.Label3.Text = "Xi ="
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_xi
        '
        Me.c_M_xi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_xi.ForeColor = System.Drawing.Color.Black
        Me.c_M_xi.Location = New System.Drawing.Point(28, 156)
        Me.c_M_xi.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_xi.Name = "c_M_xi"
        Me.c_M_xi.NumGrandezza = New OmniaIS.UMisGrandezza("", 2, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_xi.Size = New System.Drawing.Size(48, 20)
        Me.c_M_xi.TabIndex = 72
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(-5, 178)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 14)
        Me.Label5.TabIndex = 75
        Me.Label5.Text = "Yi ="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_yi
        '
        Me.c_M_yi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_yi.ForeColor = System.Drawing.Color.Black
        Me.c_M_yi.Location = New System.Drawing.Point(28, 175)
        Me.c_M_yi.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_yi.Name = "c_M_yi"
        Me.c_M_yi.NumGrandezza = New OmniaIS.UMisGrandezza("", 2, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_yi.Size = New System.Drawing.Size(48, 20)
        Me.c_M_yi.TabIndex = 74
        '
        'cb_disg_puntiforme
        '
        Me.cb_disg_puntiforme.Checked = True
        Me.cb_disg_puntiforme.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_disg_puntiforme.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_disg_puntiforme.Location = New System.Drawing.Point(3, 80)
        Me.cb_disg_puntiforme.Name = "cb_disg_puntiforme"
        Me.cb_disg_puntiforme.Size = New System.Drawing.Size(140, 17)
        Me.cb_disg_puntiforme.TabIndex = 71
        Me.cb_disg_puntiforme.Text = "distacco puntiforme"
        Me.cb_disg_puntiforme.UseVisualStyleBackColor = True
        '
        'Label89
        '
        Me.Label89.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.Location = New System.Drawing.Point(-4, 117)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(31, 14)
        Me.Label89.TabIndex = 66
        Me.Label89.Text = "X ="
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_x
        '
        Me.c_M_x.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_x.ForeColor = System.Drawing.Color.Black
        Me.c_M_x.Location = New System.Drawing.Point(28, 114)
        Me.c_M_x.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_x.Name = "c_M_x"
        Me.c_M_x.NumGrandezza = New OmniaIS.UMisGrandezza("", 2, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_x.Size = New System.Drawing.Size(48, 20)
        Me.c_M_x.TabIndex = 65
        '
        'Label90
        '
        Me.Label90.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(3, 100)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(105, 17)
        Me.Label90.TabIndex = 67
        Me.Label90.Text = "(punto distacco massi)"
        '
        'Label91
        '
        Me.Label91.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.Location = New System.Drawing.Point(-5, 136)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(32, 14)
        Me.Label91.TabIndex = 69
        Me.Label91.Text = "Y ="
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_y
        '
        Me.c_M_y.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_y.ForeColor = System.Drawing.Color.Black
        Me.c_M_y.Location = New System.Drawing.Point(28, 133)
        Me.c_M_y.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_y.Name = "c_M_y"
        Me.c_M_y.NumGrandezza = New OmniaIS.UMisGrandezza("", 2, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_M_y.Size = New System.Drawing.Size(48, 20)
        Me.c_M_y.TabIndex = 68
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(205, 135)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 14)
        Me.Label16.TabIndex = 88
        Me.Label16.Text = "±"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(205, 117)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 14)
        Me.Label15.TabIndex = 86
        Me.Label15.Text = "±"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CtrPanTendina_barriere
        '
        Me.CtrPanTendina_barriere.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_barriere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina_barriere.Controls.Add(Me.Panel6)
        Me.CtrPanTendina_barriere.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.CtrPanTendina_barriere.Location = New System.Drawing.Point(3, 459)
        Me.CtrPanTendina_barriere.Name = "CtrPanTendina_barriere"
        Me.CtrPanTendina_barriere.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_barriere.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_barriere.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CtrPanTendina_barriere.PanColoreSfondoTitolo1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanTendina_barriere.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina_barriere.PanImmagine = Nothing
        Me.CtrPanTendina_barriere.PanTitolo = "  Barriere"
        Me.CtrPanTendina_barriere.Size = New System.Drawing.Size(309, 280)
        Me.CtrPanTendina_barriere.TabIndex = 10
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label30)
        Me.Panel6.Controls.Add(Me.c_bar_De_sdv)
        Me.Panel6.Controls.Add(Me.Label31)
        Me.Panel6.Controls.Add(Me.c_bar_De)
        Me.Panel6.Controls.Add(Me.Label19)
        Me.Panel6.Controls.Add(Me.c_bar_Rt_sdv)
        Me.Panel6.Controls.Add(Me.Label20)
        Me.Panel6.Controls.Add(Me.c_bar_Rn_sdv)
        Me.Panel6.Controls.Add(Me.Label17)
        Me.Panel6.Controls.Add(Me.c_bar_Rt)
        Me.Panel6.Controls.Add(Me.Label1)
        Me.Panel6.Controls.Add(Me.c_bar_Rn)
        Me.Panel6.Controls.Add(Me.rb_bar_tipo_2)
        Me.Panel6.Controls.Add(Me.rb_bar_tipo_1)
        Me.Panel6.Controls.Add(Me.rb_bar_tipo_0)
        Me.Panel6.Controls.Add(Me.Button8)
        Me.Panel6.Controls.Add(Me.Button9)
        Me.Panel6.Controls.Add(Me.Label13)
        Me.Panel6.Controls.Add(Me.CtrGri_bar)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 20)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(307, 258)
        Me.Panel6.TabIndex = 3
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(193, 237)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(36, 14)
        Me.Label30.TabIndex = 104
        Me.Label30.Text = "sdv ="
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_bar_De_sdv
        '
        Me.c_bar_De_sdv.Enabled = False
        Me.c_bar_De_sdv.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_bar_De_sdv.ForeColor = System.Drawing.Color.Black
        Me.c_bar_De_sdv.Location = New System.Drawing.Point(231, 234)
        Me.c_bar_De_sdv.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_bar_De_sdv.Name = "c_bar_De_sdv"
        Me.c_bar_De_sdv.NumGrandezza = New OmniaIS.UMisGrandezza("", 0, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_bar_De_sdv.Size = New System.Drawing.Size(43, 20)
        Me.c_bar_De_sdv.TabIndex = 103
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(102, 237)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(43, 14)
        Me.Label31.TabIndex = 102
        Me.Label31.Text = "Delta ="
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_bar_De
        '
        Me.c_bar_De.Enabled = False
        Me.c_bar_De.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_bar_De.ForeColor = System.Drawing.Color.Black
        Me.c_bar_De.Location = New System.Drawing.Point(148, 234)
        Me.c_bar_De.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_bar_De.Name = "c_bar_De"
        Me.c_bar_De.NumGrandezza = New OmniaIS.UMisGrandezza("", 0, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_bar_De.Size = New System.Drawing.Size(43, 20)
        Me.c_bar_De.TabIndex = 101
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(193, 217)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(36, 14)
        Me.Label19.TabIndex = 100
        Me.Label19.Text = "sdv ="
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_bar_Rt_sdv
        '
        Me.c_bar_Rt_sdv.Enabled = False
        Me.c_bar_Rt_sdv.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_bar_Rt_sdv.ForeColor = System.Drawing.Color.Black
        Me.c_bar_Rt_sdv.Location = New System.Drawing.Point(231, 214)
        Me.c_bar_Rt_sdv.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_bar_Rt_sdv.Name = "c_bar_Rt_sdv"
        Me.c_bar_Rt_sdv.NumGrandezza = New OmniaIS.UMisGrandezza("", 0, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_bar_Rt_sdv.Size = New System.Drawing.Size(43, 20)
        Me.c_bar_Rt_sdv.TabIndex = 99
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(193, 198)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(36, 14)
        Me.Label20.TabIndex = 98
        Me.Label20.Text = "sdv ="
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_bar_Rn_sdv
        '
        Me.c_bar_Rn_sdv.Enabled = False
        Me.c_bar_Rn_sdv.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_bar_Rn_sdv.ForeColor = System.Drawing.Color.Black
        Me.c_bar_Rn_sdv.Location = New System.Drawing.Point(231, 195)
        Me.c_bar_Rn_sdv.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_bar_Rn_sdv.Name = "c_bar_Rn_sdv"
        Me.c_bar_Rn_sdv.NumGrandezza = New OmniaIS.UMisGrandezza("", 0, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_bar_Rn_sdv.Size = New System.Drawing.Size(43, 20)
        Me.c_bar_Rn_sdv.TabIndex = 97
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(119, 217)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(27, 14)
        Me.Label17.TabIndex = 96
        Me.Label17.Text = "Rt ="
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_bar_Rt
        '
        Me.c_bar_Rt.Enabled = False
        Me.c_bar_Rt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_bar_Rt.ForeColor = System.Drawing.Color.Black
        Me.c_bar_Rt.Location = New System.Drawing.Point(148, 214)
        Me.c_bar_Rt.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_bar_Rt.Name = "c_bar_Rt"
        Me.c_bar_Rt.NumGrandezza = New OmniaIS.UMisGrandezza("", 0, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_bar_Rt.Size = New System.Drawing.Size(43, 20)
        Me.c_bar_Rt.TabIndex = 95
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(116, 198)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 14)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "Rn ="
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_bar_Rn
        '
        Me.c_bar_Rn.Enabled = False
        Me.c_bar_Rn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_bar_Rn.ForeColor = System.Drawing.Color.Black
        Me.c_bar_Rn.Location = New System.Drawing.Point(148, 195)
        Me.c_bar_Rn.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_bar_Rn.Name = "c_bar_Rn"
        Me.c_bar_Rn.NumGrandezza = New OmniaIS.UMisGrandezza("", 0, OmniaIS.UMis.TipoDimensione.Standard, 1.0!)
        Me.c_bar_Rn.Size = New System.Drawing.Size(43, 20)
        Me.c_bar_Rn.TabIndex = 93
        '
        'rb_bar_tipo_2
        '
        Me.rb_bar_tipo_2.AutoSize = True
        Me.rb_bar_tipo_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_bar_tipo_2.Location = New System.Drawing.Point(11, 196)
        Me.rb_bar_tipo_2.Name = "rb_bar_tipo_2"
        Me.rb_bar_tipo_2.Size = New System.Drawing.Size(96, 18)
        Me.rb_bar_tipo_2.TabIndex = 92
        Me.rb_bar_tipo_2.Text = "personalizzata"
        Me.rb_bar_tipo_2.UseVisualStyleBackColor = True
        '
        'rb_bar_tipo_1
        '
        Me.rb_bar_tipo_1.AutoSize = True
        Me.rb_bar_tipo_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_bar_tipo_1.Location = New System.Drawing.Point(11, 181)
        Me.rb_bar_tipo_1.Name = "rb_bar_tipo_1"
        Me.rb_bar_tipo_1.Size = New System.Drawing.Size(123, 18)
        Me.rb_bar_tipo_1.TabIndex = 91
        Me.rb_bar_tipo_1.Text = "elastica (Rn=1;Rt=1)"
        Me.rb_bar_tipo_1.UseVisualStyleBackColor = True
        '
        'rb_bar_tipo_0
        '
        Me.rb_bar_tipo_0.AutoSize = True
        Me.rb_bar_tipo_0.Checked = True
        Me.rb_bar_tipo_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_bar_tipo_0.Location = New System.Drawing.Point(11, 166)
        Me.rb_bar_tipo_0.Name = "rb_bar_tipo_0"
        Me.rb_bar_tipo_0.Size = New System.Drawing.Size(138, 18)
        Me.rb_bar_tipo_0.TabIndex = 90
        Me.rb_bar_tipo_0.TabStop = True
        Me.rb_bar_tipo_0.Text = "anelastica  (Rn=0;Rt=0)"
        Me.rb_bar_tipo_0.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.Image = CType(resources.GetObject("Button8.Image"), System.Drawing.Image)
        Me.Button8.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button8.Location = New System.Drawing.Point(4, 140)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(25, 25)
        Me.Button8.TabIndex = 87
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Image = CType(resources.GetObject("Button9.Image"), System.Drawing.Image)
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button9.Location = New System.Drawing.Point(29, 140)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(25, 25)
        Me.Button9.TabIndex = 88
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(55, 147)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(114, 12)
        Me.Label13.TabIndex = 89
        Me.Label13.Text = "(aggiungi/elimina  barriere)"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CtrGri_bar
        '
        Me.CtrGri_bar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrGri_bar.AutoScroll = True
        Me.CtrGri_bar.AutoScrollMinSize = New System.Drawing.Size(21, 21)
        Me.CtrGri_bar.BackColor = System.Drawing.SystemColors.Window
        Me.CtrGri_bar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrGri_bar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrGri_bar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CtrGri_bar.GriSegnala = OmniaIS.CtrGriStringhe.TabTipoSegnalazione.Grafica
        Me.CtrGri_bar.GriTitoloColLar = 20
        Me.CtrGri_bar.Location = New System.Drawing.Point(4, 5)
        Me.CtrGri_bar.Name = "CtrGri_bar"
        Me.CtrGri_bar.Size = New System.Drawing.Size(300, 133)
        Me.CtrGri_bar.TabIndex = 86
        '
        'TabPage8
        '
        Me.TabPage8.AutoScroll = True
        Me.TabPage8.BackColor = System.Drawing.Color.White
        Me.TabPage8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage8.Controls.Add(Me.CtrPancolonna_dati2)
        Me.TabPage8.ImageIndex = 0
        Me.TabPage8.Location = New System.Drawing.Point(4, 23)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(356, 745)
        Me.TabPage8.TabIndex = 3
        Me.TabPage8.Text = "Dati 2"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'CtrPancolonna_dati2
        '
        Me.CtrPancolonna_dati2.AutoSize = True
        Me.CtrPancolonna_dati2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPancolonna_dati2.Controls.Add(Me.CtrPanTendina_terreno)
        Me.CtrPancolonna_dati2.Controls.Add(Me.CtrPanTendina_foresta)
        Me.CtrPancolonna_dati2.Location = New System.Drawing.Point(10, 0)
        Me.CtrPancolonna_dati2.Name = "CtrPancolonna_dati2"
        Me.CtrPancolonna_dati2.Size = New System.Drawing.Size(315, 0)
        Me.CtrPancolonna_dati2.TabIndex = 15
        '
        'CtrPanTendina_terreno
        '
        Me.CtrPanTendina_terreno.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_terreno.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina_terreno.Controls.Add(Me.Panel3)
        Me.CtrPanTendina_terreno.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.CtrPanTendina_terreno.Location = New System.Drawing.Point(3, 3)
        Me.CtrPanTendina_terreno.Name = "CtrPanTendina_terreno"
        Me.CtrPanTendina_terreno.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_terreno.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_terreno.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CtrPanTendina_terreno.PanColoreSfondoTitolo1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanTendina_terreno.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina_terreno.PanImmagine = Nothing
        Me.CtrPanTendina_terreno.PanTitolo = "  Tipo Terreno"
        Me.CtrPanTendina_terreno.Size = New System.Drawing.Size(309, 212)
        Me.CtrPanTendina_terreno.TabIndex = 7
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CtrGri_TipTer)
        Me.Panel3.Controls.Add(Me.Button3)
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 20)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(307, 190)
        Me.Panel3.TabIndex = 3
        '
        'CtrGri_TipTer
        '
        Me.CtrGri_TipTer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrGri_TipTer.AutoScroll = True
        Me.CtrGri_TipTer.AutoScrollMinSize = New System.Drawing.Size(21, 21)
        Me.CtrGri_TipTer.BackColor = System.Drawing.SystemColors.Window
        Me.CtrGri_TipTer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrGri_TipTer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrGri_TipTer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CtrGri_TipTer.GriSegnala = OmniaIS.CtrGriStringhe.TabTipoSegnalazione.Grafica
        Me.CtrGri_TipTer.GriTitoloColLar = 20
        Me.CtrGri_TipTer.Location = New System.Drawing.Point(3, 3)
        Me.CtrGri_TipTer.Name = "CtrGri_TipTer"
        Me.CtrGri_TipTer.Size = New System.Drawing.Size(301, 156)
        Me.CtrGri_TipTer.TabIndex = 86
        '
        'Button3
        '
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button3.Location = New System.Drawing.Point(2, 161)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(25, 25)
        Me.Button3.TabIndex = 88
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button4.Location = New System.Drawing.Point(27, 161)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(25, 25)
        Me.Button4.TabIndex = 89
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(53, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 12)
        Me.Label4.TabIndex = 90
        Me.Label4.Text = "(aggiungi/elimina  tipi terreno)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CtrPanTendina_foresta
        '
        Me.CtrPanTendina_foresta.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_foresta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina_foresta.Controls.Add(Me.Panel8)
        Me.CtrPanTendina_foresta.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.CtrPanTendina_foresta.Location = New System.Drawing.Point(3, 221)
        Me.CtrPanTendina_foresta.Name = "CtrPanTendina_foresta"
        Me.CtrPanTendina_foresta.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_foresta.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_foresta.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanTendina_foresta.PanColoreSfondoTitolo1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CtrPanTendina_foresta.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina_foresta.PanImmagine = Nothing
        Me.CtrPanTendina_foresta.PanTitolo = "  Tipo Foresta"
        Me.CtrPanTendina_foresta.Size = New System.Drawing.Size(309, 212)
        Me.CtrPanTendina_foresta.TabIndex = 8
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.CtrGri_TipFor)
        Me.Panel8.Controls.Add(Me.Button10)
        Me.Panel8.Controls.Add(Me.Button15)
        Me.Panel8.Controls.Add(Me.Label45)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 20)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(307, 190)
        Me.Panel8.TabIndex = 3
        '
        'CtrGri_TipFor
        '
        Me.CtrGri_TipFor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrGri_TipFor.AutoScroll = True
        Me.CtrGri_TipFor.AutoScrollMinSize = New System.Drawing.Size(21, 21)
        Me.CtrGri_TipFor.BackColor = System.Drawing.SystemColors.Window
        Me.CtrGri_TipFor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrGri_TipFor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrGri_TipFor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CtrGri_TipFor.GriSegnala = OmniaIS.CtrGriStringhe.TabTipoSegnalazione.Grafica
        Me.CtrGri_TipFor.GriTitoloColLar = 20
        Me.CtrGri_TipFor.Location = New System.Drawing.Point(3, 3)
        Me.CtrGri_TipFor.Name = "CtrGri_TipFor"
        Me.CtrGri_TipFor.Size = New System.Drawing.Size(301, 156)
        Me.CtrGri_TipFor.TabIndex = 86
        '
        'Button10
        '
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.Image = CType(resources.GetObject("Button10.Image"), System.Drawing.Image)
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button10.Location = New System.Drawing.Point(2, 161)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(25, 25)
        Me.Button10.TabIndex = 88
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button15
        '
        Me.Button15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.Image = CType(resources.GetObject("Button15.Image"), System.Drawing.Image)
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button15.Location = New System.Drawing.Point(27, 161)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(25, 25)
        Me.Button15.TabIndex = 89
        Me.Button15.UseVisualStyleBackColor = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(53, 168)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(128, 12)
        Me.Label45.TabIndex = 90
        Me.Label45.Text = "(aggiungi/elimina  tipi foresta)"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage3
        '
        Me.TabPage3.AutoScroll = True
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.TabPage3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage3.Controls.Add(Me.CtrPancolonna_ris)
        Me.TabPage3.ImageIndex = 1
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(356, 745)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Analisi / Risultati"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'CtrPancolonna_ris
        '
        Me.CtrPancolonna_ris.AutoSize = True
        Me.CtrPancolonna_ris.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPancolonna_ris.Controls.Add(Me.CtrPanTendina3)
        Me.CtrPancolonna_ris.Controls.Add(Me.CtrPanTendina4)
        Me.CtrPancolonna_ris.Location = New System.Drawing.Point(2, 3)
        Me.CtrPancolonna_ris.Name = "CtrPancolonna_ris"
        Me.CtrPancolonna_ris.Size = New System.Drawing.Size(330, 853)
        Me.CtrPancolonna_ris.TabIndex = 16
        '
        'CtrPanTendina3
        '
        Me.CtrPanTendina3.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina3.Controls.Add(Me.Panel1)
        Me.CtrPanTendina3.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.CtrPanTendina3.Location = New System.Drawing.Point(3, 3)
        Me.CtrPanTendina3.Name = "CtrPanTendina3"
        Me.CtrPanTendina3.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina3.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina3.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CtrPanTendina3.PanColoreSfondoTitolo1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanTendina3.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina3.PanImmagine = Nothing
        Me.CtrPanTendina3.PanTitolo = "  Analisi"
        Me.CtrPanTendina3.Size = New System.Drawing.Size(324, 587)
        Me.CtrPanTendina3.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Rotoscivolamento)
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.GroupBox6)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.Button13)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.Button18)
        Me.Panel1.Controls.Add(Me.Button16)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.c_rall)
        Me.Panel1.Controls.Add(Me.cb_audio)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(322, 565)
        Me.Panel1.TabIndex = 3
        '
        'Rotoscivolamento
        '
        Me.Rotoscivolamento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Rotoscivolamento.Controls.Add(Me.c_msco_sm)
        Me.Rotoscivolamento.Controls.Add(Me.c_modrs_ro)
        Me.Rotoscivolamento.Controls.Add(Me.c_modrs_sc)
        Me.Rotoscivolamento.Location = New System.Drawing.Point(3, 426)
        Me.Rotoscivolamento.Name = "Rotoscivolamento"
        Me.Rotoscivolamento.Size = New System.Drawing.Size(316, 64)
        Me.Rotoscivolamento.TabIndex = 228
        Me.Rotoscivolamento.TabStop = False
        Me.Rotoscivolamento.Text = "Rotoscivolamento"
        '
        'c_msco_sm
        '
        Me.c_msco_sm.AutoSize = True
        Me.c_msco_sm.Location = New System.Drawing.Point(205, 19)
        Me.c_msco_sm.Name = "c_msco_sm"
        Me.c_msco_sm.Size = New System.Drawing.Size(84, 18)
        Me.c_msco_sm.TabIndex = 122
        Me.c_msco_sm.Text = "Simula rotol."
        Me.c_msco_sm.UseVisualStyleBackColor = True
        '
        'c_modrs_ro
        '
        Me.c_modrs_ro.AutoSize = True
        Me.c_modrs_ro.Location = New System.Drawing.Point(8, 43)
        Me.c_modrs_ro.Name = "c_modrs_ro"
        Me.c_modrs_ro.Size = New System.Drawing.Size(190, 18)
        Me.c_modrs_ro.TabIndex = 121
        Me.c_modrs_ro.TabStop = True
        Me.c_modrs_ro.Text = "Calcolo con modello di rotolamento"
        Me.c_modrs_ro.UseVisualStyleBackColor = True
        '
        'c_modrs_sc
        '
        Me.c_modrs_sc.AutoSize = True
        Me.c_modrs_sc.Location = New System.Drawing.Point(8, 19)
        Me.c_modrs_sc.Name = "c_modrs_sc"
        Me.c_modrs_sc.Size = New System.Drawing.Size(191, 18)
        Me.c_modrs_sc.TabIndex = 120
        Me.c_modrs_sc.TabStop = True
        Me.c_modrs_sc.Text = "Calcolo con modello di scorrimento"
        Me.c_modrs_sc.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button5.Location = New System.Drawing.Point(121, 3)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(25, 25)
        Me.Button5.TabIndex = 85
        Me.ToolTip1.SetToolTip(Me.Button5, "Avvia l'analisi del moto")
        Me.Button5.UseVisualStyleBackColor = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.Label75)
        Me.GroupBox6.Controls.Add(Me.c_oc_crsp_cff)
        Me.GroupBox6.Controls.Add(Me.Label74)
        Me.GroupBox6.Controls.Add(Me.c_oc_crsp_csf)
        Me.GroupBox6.Controls.Add(Me.Label73)
        Me.GroupBox6.Controls.Add(Me.c_oc_crsp_cvn)
    End Sub

End Class
