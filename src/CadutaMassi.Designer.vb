Partial Class CadutaMassi
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CadutaMassi))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.cad_cm = New OmniaIS.CtrMiniCad
        Me.menu_mouse = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OttimizzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.AvviaAnalisiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AnimazioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.RidisegnaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SalvaDisegnoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SalvadxfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.SalvadxfproToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.c_ristra = New OmniaIS.CtrMas2Traiettorie
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.c_risbar = New OmniaIS.CtrMas2Barriere
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.c_rissez = New OmniaIS.CtrMas2Sezioni
        Me.c_iml_tabcen = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CtrPancolonna_dati1 = New OmniaIS.CtrPanColonna
        Me.CtrPanTendina_profilo = New OmniaIS.CtrPanTendina
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.num_cspro = New OmniaIS.CtrNumero
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.bt_scapro = New System.Windows.Forms.Button
        Me.bt_invpro = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.CtrGri_vers = New OmniaIS.CtrGriStringhe
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.CtrPanTendina_masso = New OmniaIS.CtrPanTendina
        Me.c_M_col1 = New System.Windows.Forms.Panel
        Me.c_M_col0 = New System.Windows.Forms.Panel
        Me.c_M_eli = New System.Windows.Forms.Button
        Me.c_M_agg = New System.Windows.Forms.Button
        Me.Label48 = New System.Windows.Forms.Label
        Me.c_M_desc = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.c_M_lis = New System.Windows.Forms.ComboBox
        Me.c_M_Di_sdv = New OmniaIS.CtrNumero
        Me.Label12 = New System.Windows.Forms.Label
        Me.c_M_Di = New OmniaIS.CtrNumero
        Me.Label24 = New System.Windows.Forms.Label
        Me.c_M_Vv_sdv = New OmniaIS.CtrNumero
        Me.c_M_Vh_sdv = New OmniaIS.CtrNumero
        Me.Label14 = New System.Windows.Forms.Label
        Me.c_M_num = New OmniaIS.CtrNumero
        Me.Label9 = New System.Windows.Forms.Label
        Me.c_M_P = New OmniaIS.CtrNumero
        Me.Label8 = New System.Windows.Forms.Label
        Me.c_M_Vv = New OmniaIS.CtrNumero
        Me.Label7 = New System.Windows.Forms.Label
        Me.c_M_Vh = New OmniaIS.CtrNumero
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.c_M_xi = New OmniaIS.CtrNumero
        Me.Label5 = New System.Windows.Forms.Label
        Me.c_M_yi = New OmniaIS.CtrNumero
        Me.cb_disg_puntiforme = New System.Windows.Forms.CheckBox
        Me.Label89 = New System.Windows.Forms.Label
        Me.c_M_x = New OmniaIS.CtrNumero
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.c_M_y = New OmniaIS.CtrNumero
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.CtrPanTendina_barriere = New OmniaIS.CtrPanTendina
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Label30 = New System.Windows.Forms.Label
        Me.c_bar_De_sdv = New OmniaIS.CtrNumero
        Me.Label31 = New System.Windows.Forms.Label
        Me.c_bar_De = New OmniaIS.CtrNumero
        Me.Label19 = New System.Windows.Forms.Label
        Me.c_bar_Rt_sdv = New OmniaIS.CtrNumero
        Me.Label20 = New System.Windows.Forms.Label
        Me.c_bar_Rn_sdv = New OmniaIS.CtrNumero
        Me.Label17 = New System.Windows.Forms.Label
        Me.c_bar_Rt = New OmniaIS.CtrNumero
        Me.Label1 = New System.Windows.Forms.Label
        Me.c_bar_Rn = New OmniaIS.CtrNumero
        Me.rb_bar_tipo_2 = New System.Windows.Forms.RadioButton
        Me.rb_bar_tipo_1 = New System.Windows.Forms.RadioButton
        Me.rb_bar_tipo_0 = New System.Windows.Forms.RadioButton
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.CtrGri_bar = New OmniaIS.CtrGriStringhe
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.CtrPancolonna_dati2 = New OmniaIS.CtrPanColonna
        Me.CtrPanTendina_terreno = New OmniaIS.CtrPanTendina
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.CtrGri_TipTer = New OmniaIS.CtrGriStringhe
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.CtrPanTendina_foresta = New OmniaIS.CtrPanTendina
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.CtrGri_TipFor = New OmniaIS.CtrGriStringhe
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Label45 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.CtrPancolonna_ris = New OmniaIS.CtrPanColonna
        Me.CtrPanTendina3 = New OmniaIS.CtrPanTendina
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Rotoscivolamento = New System.Windows.Forms.GroupBox
        Me.c_msco_sm = New System.Windows.Forms.CheckBox
        Me.c_modrs_ro = New System.Windows.Forms.RadioButton
        Me.c_modrs_sc = New System.Windows.Forms.RadioButton
        Me.Button5 = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label75 = New System.Windows.Forms.Label
        Me.c_oc_crsp_cff = New OmniaIS.CtrNumero
        Me.Label74 = New System.Windows.Forms.Label
        Me.c_oc_crsp_csf = New OmniaIS.CtrNumero
        Me.Label73 = New System.Windows.Forms.Label
        Me.c_oc_crsp_cvn = New OmniaIS.CtrNumero
        Me.c_modri_cr = New System.Windows.Forms.RadioButton
        Me.c_modri_ck = New System.Windows.Forms.RadioButton
        Me.c_ris_rnm = New System.Windows.Forms.CheckBox
        Me.c_ris_rnv = New System.Windows.Forms.CheckBox
        Me.c_ris_rnm_k = New OmniaIS.CtrNumero
        Me.c_ris_rnv_k = New OmniaIS.CtrNumero
        Me.Label26 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.c_ris_scivXvel = New OmniaIS.CtrNumero
        Me.c_ris_scivXdis = New OmniaIS.CtrNumero
        Me.Label32 = New System.Windows.Forms.Label
        Me.c_ris_scivXtem = New OmniaIS.CtrNumero
        Me.Label18 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rb_ris_stopXentrambi = New System.Windows.Forms.RadioButton
        Me.rb_ris_stopXvel = New System.Windows.Forms.RadioButton
        Me.c_ris_stopXvel = New OmniaIS.CtrNumero
        Me.c_ris_stopXen = New OmniaIS.CtrNumero
        Me.Label25 = New System.Windows.Forms.Label
        Me.rb_ris_stopXen = New System.Windows.Forms.RadioButton
        Me.Button13 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.nb_cas_sem = New System.Windows.Forms.NumericUpDown
        Me.cb_cas_fis = New System.Windows.Forms.CheckBox
        Me.rb_ris_scartoNul = New System.Windows.Forms.RadioButton
        Me.rb_ris_scartoFis = New System.Windows.Forms.RadioButton
        Me.rb_ris_scartoAle = New System.Windows.Forms.RadioButton
        Me.Label22 = New System.Windows.Forms.Label
        Me.Button18 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Label36 = New System.Windows.Forms.Label
        Me.c_rall = New OmniaIS.CtrNumero
        Me.cb_audio = New System.Windows.Forms.CheckBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.CtrPanTendina4 = New OmniaIS.CtrPanTendina
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.c_sezineve = New System.Windows.Forms.CheckBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.c_sezdxmax = New OmniaIS.CtrNumero
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.rb_dtra_dori = New System.Windows.Forms.RadioButton
        Me.rb_dtra_vel = New System.Windows.Forms.RadioButton
        Me.rb_dtra_ene = New System.Windows.Forms.RadioButton
        Me.rb_dtra_null = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cb_ris_nuMas = New System.Windows.Forms.CheckBox
        Me.cb_ris_alPro = New System.Windows.Forms.CheckBox
        Me.cb_ris_velo = New System.Windows.Forms.CheckBox
        Me.cb_ris_enCin = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CtrPancolonna_opz = New OmniaIS.CtrPanColonna
        Me.CtrPanTendina1 = New OmniaIS.CtrPanTendina
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Label50 = New System.Windows.Forms.Label
        Me.cb_tnc = New System.Windows.Forms.NumericUpDown
        Me.lb_col_barsup = New System.Windows.Forms.Label
        Me.cb_griglia = New System.Windows.Forms.CheckBox
        Me.Button14 = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.cb_traiett = New System.Windows.Forms.CheckBox
        Me.c_gri_dx = New OmniaIS.CtrNumero
        Me.lb_col_traMin = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Button6 = New System.Windows.Forms.Button
        Me.cb_spostVert = New System.Windows.Forms.CheckBox
        Me.lb_col_traMax = New System.Windows.Forms.Label
        Me.c_gri_dy = New OmniaIS.CtrNumero
        Me.Button11 = New System.Windows.Forms.Button
        Me.cb_numVert = New System.Windows.Forms.CheckBox
        Me.lb_col_enerMin = New System.Windows.Forms.Label
        Me.cb_coordVert = New System.Windows.Forms.CheckBox
        Me.Button19 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.lb_col_enerMed = New System.Windows.Forms.Label
        Me.lb_col_sfondo = New System.Windows.Forms.Label
        Me.Button20 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.lb_col_enerMax = New System.Windows.Forms.Label
        Me.lb_col_bar = New System.Windows.Forms.Label
        Me.Button21 = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.cb_quoFron = New System.Windows.Forms.CheckBox
        Me.cb_carter = New System.Windows.Forms.CheckBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.CtrPanTendina2 = New OmniaIS.CtrPanTendina
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Label35 = New System.Windows.Forms.Label
        Me.c_bar_fs_desc = New System.Windows.Forms.TextBox
        Me.c_bar_fs = New System.Windows.Forms.ComboBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.c_bar_fs_gbr = New OmniaIS.CtrNumero
        Me.Button24 = New System.Windows.Forms.Button
        Me.Label38 = New System.Windows.Forms.Label
        Me.Button25 = New System.Windows.Forms.Button
        Me.c_bar_fs_gba = New OmniaIS.CtrNumero
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.c_bar_fs_gei = New OmniaIS.CtrNumero
        Me.c_bar_fs_grt = New OmniaIS.CtrNumero
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.c_bar_fs_gmo = New OmniaIS.CtrNumero
        Me.c_bar_fs_gdb = New OmniaIS.CtrNumero
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.c_bar_fs_gpb = New OmniaIS.CtrNumero
        Me.c_bar_fs_gvb = New OmniaIS.CtrNumero
        Me.Label42 = New System.Windows.Forms.Label
        Me.c_iml_tablat = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.c_cmd_coda = New OmniaIS.AppCodaComandi(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.cad_cm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.menu_mouse.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.CtrPancolonna_dati1.SuspendLayout()
        Me.CtrPanTendina_profilo.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.CtrPanTendina_masso.SuspendLayout()
        Me.CtrPanTendina_barriere.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.CtrPancolonna_dati2.SuspendLayout()
        Me.CtrPanTendina_terreno.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.CtrPanTendina_foresta.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.CtrPancolonna_ris.SuspendLayout()
        Me.CtrPanTendina3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Rotoscivolamento.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nb_cas_sem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CtrPanTendina4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.CtrPancolonna_opz.SuspendLayout()
        Me.CtrPanTendina1.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.cb_tnc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CtrPanTendina2.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(976, 774)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(976, 798)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(976, 774)
        Me.SplitContainer1.SplitterDistance = 606
        Me.SplitContainer1.TabIndex = 0
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.ImageList = Me.c_iml_tabcen
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(606, 774)
        Me.TabControl2.TabIndex = 3
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cad_cm)
        Me.TabPage4.ImageIndex = 0
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(598, 747)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Dati: Profilo"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'cad_cm
        '
        Me.cad_cm.AllowDrop = True
        Me.cad_cm.BackColor = System.Drawing.Color.White
        Me.cad_cm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cad_cm.CadDisegnoSpessoreMassimo = 100
        Me.cad_cm.CadMarginiColoreSfondo = System.Drawing.SystemColors.ControlLight
        Me.cad_cm.CadMarginiPixel = 15
        Me.cad_cm.CadModoMargini = OmniaIS.CtrMiniCad.ModoMargini.Dimensione
        Me.cad_cm.CadNodiAttivi = True
        Me.cad_cm.CadNodiDistanza = 15
        Me.cad_cm.CadSoloLimitiTZ = False
        Me.cad_cm.CadTrappolaDistanza = 15
        Me.cad_cm.ContextMenuStrip = Me.menu_mouse
        Me.cad_cm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cad_cm.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cad_cm.Location = New System.Drawing.Point(3, 3)
        Me.cad_cm.Margin = New System.Windows.Forms.Padding(4)
        Me.cad_cm.Name = "cad_cm"
        Me.cad_cm.Size = New System.Drawing.Size(592, 741)
        Me.cad_cm.TabIndex = 2
        '
        'menu_mouse
        '
        Me.menu_mouse.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OttimizzaToolStripMenuItem, Me.ToolStripSeparator3, Me.AvviaAnalisiToolStripMenuItem, Me.AnimazioneToolStripMenuItem, Me.ToolStripSeparator2, Me.RidisegnaToolStripMenuItem, Me.ToolStripSeparator1, Me.SalvaDisegnoToolStripMenuItem, Me.SalvadxfToolStripMenuItem, Me.ToolStripMenuItem1, Me.SalvadxfproToolStripMenuItem})
        Me.menu_mouse.Name = "ContextMenuStrip1"
        Me.menu_mouse.Size = New System.Drawing.Size(189, 198)
        '
        'OttimizzaToolStripMenuItem
        '
        Me.OttimizzaToolStripMenuItem.Image = CType(resources.GetObject("OttimizzaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OttimizzaToolStripMenuItem.Name = "OttimizzaToolStripMenuItem"
        Me.OttimizzaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OttimizzaToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.OttimizzaToolStripMenuItem.Text = "Ottimizza"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(185, 6)
        '
        'AvviaAnalisiToolStripMenuItem
        '
        Me.AvviaAnalisiToolStripMenuItem.Image = CType(resources.GetObject("AvviaAnalisiToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AvviaAnalisiToolStripMenuItem.Name = "AvviaAnalisiToolStripMenuItem"
        Me.AvviaAnalisiToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.AvviaAnalisiToolStripMenuItem.Text = "Avvia Analisi"
        '
        'AnimazioneToolStripMenuItem
        '
        Me.AnimazioneToolStripMenuItem.Image = CType(resources.GetObject("AnimazioneToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AnimazioneToolStripMenuItem.Name = "AnimazioneToolStripMenuItem"
        Me.AnimazioneToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.AnimazioneToolStripMenuItem.Text = "Animazione"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(185, 6)
        '
        'RidisegnaToolStripMenuItem
        '
        Me.RidisegnaToolStripMenuItem.Image = CType(resources.GetObject("RidisegnaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RidisegnaToolStripMenuItem.Name = "RidisegnaToolStripMenuItem"
        Me.RidisegnaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.RidisegnaToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.RidisegnaToolStripMenuItem.Text = "Ridisegna"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(185, 6)
        '
        'SalvaDisegnoToolStripMenuItem
        '
        Me.SalvaDisegnoToolStripMenuItem.Image = CType(resources.GetObject("SalvaDisegnoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SalvaDisegnoToolStripMenuItem.Name = "SalvaDisegnoToolStripMenuItem"
        Me.SalvaDisegnoToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.SalvaDisegnoToolStripMenuItem.Text = "Salva Disegno"
        '
        'SalvadxfToolStripMenuItem
        '
        Me.SalvadxfToolStripMenuItem.Image = CType(resources.GetObject("SalvadxfToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SalvadxfToolStripMenuItem.Name = "SalvadxfToolStripMenuItem"
        Me.SalvadxfToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.SalvadxfToolStripMenuItem.Text = "Salva "".dxf"" (disegno)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(188, 22)
        Me.ToolStripMenuItem1.Text = "Salva "".dxf"" (modello)"
        '
        'SalvadxfproToolStripMenuItem
        '
        Me.SalvadxfproToolStripMenuItem.Image = CType(resources.GetObject("SalvadxfproToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SalvadxfproToolStripMenuItem.Name = "SalvadxfproToolStripMenuItem"
        Me.SalvadxfproToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.SalvadxfproToolStripMenuItem.Text = "Salva "".dxf"" (profilo)"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.c_ristra)
        Me.TabPage5.ImageIndex = 1
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(598, 747)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Risultati: traiettorie"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'c_ristra
        '
        Me.c_ristra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_ristra.Location = New System.Drawing.Point(3, 3)
        Me.c_ristra.Name = "c_ristra"
        Me.c_ristra.Size = New System.Drawing.Size(592, 741)
        Me.c_ristra.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.c_risbar)
        Me.TabPage6.ImageIndex = 1
        Me.TabPage6.Location = New System.Drawing.Point(4, 23)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(598, 747)
        Me.TabPage6.TabIndex = 2
        Me.TabPage6.Text = "Risultati: barriere"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'c_risbar
        '
        Me.c_risbar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_risbar.Location = New System.Drawing.Point(0, 0)
        Me.c_risbar.Name = "c_risbar"
        Me.c_risbar.Size = New System.Drawing.Size(598, 747)
        Me.c_risbar.TabIndex = 0
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.c_rissez)
        Me.TabPage7.ImageIndex = 1
        Me.TabPage7.Location = New System.Drawing.Point(4, 23)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(598, 747)
        Me.TabPage7.TabIndex = 3
        Me.TabPage7.Text = "Risultati: sezioni"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'c_rissez
        '
        Me.c_rissez.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_rissez.Location = New System.Drawing.Point(0, 0)
        Me.c_rissez.Name = "c_rissez"
        Me.c_rissez.Size = New System.Drawing.Size(598, 747)
        Me.c_rissez.TabIndex = 0
        '
        'c_iml_tabcen
        '
        Me.c_iml_tabcen.ImageStream = CType(resources.GetObject("c_iml_tabcen.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_iml_tabcen.TransparentColor = System.Drawing.Color.Transparent
        Me.c_iml_tabcen.Images.SetKeyName(0, "montagna.png")
        Me.c_iml_tabcen.Images.SetKeyName(1, "data_table.png")
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(366, 774)
        Me.Panel2.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ImageList = Me.c_iml_tablat
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(364, 772)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.AutoScroll = True
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.CtrPancolonna_dati1)
        Me.TabPage1.ImageIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(356, 745)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Dati 1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CtrPancolonna_dati1
        '
        Me.CtrPancolonna_dati1.AutoSize = True
        Me.CtrPancolonna_dati1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPancolonna_dati1.Controls.Add(Me.CtrPanTendina_profilo)
        Me.CtrPancolonna_dati1.Controls.Add(Me.CtrPanTendina_masso)
        Me.CtrPancolonna_dati1.Controls.Add(Me.CtrPanTendina_barriere)
        Me.CtrPancolonna_dati1.Location = New System.Drawing.Point(3, 3)
        Me.CtrPancolonna_dati1.Name = "CtrPancolonna_dati1"
        Me.CtrPancolonna_dati1.Size = New System.Drawing.Size(315, 742)
        Me.CtrPancolonna_dati1.TabIndex = 14
        '
        'CtrPanTendina_profilo
        '
        Me.CtrPanTendina_profilo.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_profilo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina_profilo.Controls.Add(Me.Panel5)
        Me.CtrPanTendina_profilo.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.CtrPanTendina_profilo.Location = New System.Drawing.Point(3, 3)
        Me.CtrPanTendina_profilo.Name = "CtrPanTendina_profilo"
        Me.CtrPanTendina_profilo.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_profilo.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_profilo.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CtrPanTendina_profilo.PanColoreSfondoTitolo1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanTendina_profilo.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina_profilo.PanImmagine = Nothing
        Me.CtrPanTendina_profilo.PanTitolo = "  Profilo"
        Me.CtrPanTendina_profilo.Size = New System.Drawing.Size(309, 224)
        Me.CtrPanTendina_profilo.TabIndex = 9
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.num_cspro)
        Me.Panel5.Controls.Add(Me.Label29)
        Me.Panel5.Controls.Add(Me.Label28)
        Me.Panel5.Controls.Add(Me.bt_scapro)
        Me.Panel5.Controls.Add(Me.bt_invpro)
        Me.Panel5.Controls.Add(Me.Button17)
        Me.Panel5.Controls.Add(Me.CtrGri_vers)
        Me.Panel5.Controls.Add(Me.Button1)
        Me.Panel5.Controls.Add(Me.Button2)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 20)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(307, 202)
        Me.Panel5.TabIndex = 3
        '
        'num_cspro
        '
        Me.num_cspro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.num_cspro.ForeColor = System.Drawing.Color.Black
        Me.num_cspro.Location = New System.Drawing.Point(175, 176)
        Me.num_cspro.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.num_cspro.Name = "num_cspro"
        Me.num_cspro.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Nessuna, OmniaIS.UMis.TipoDimensione.Nessuna_Dimensione, 1.0R)
        Me.num_cspro.NumValore = 1
        Me.num_cspro.Size = New System.Drawing.Size(34, 20)
        Me.num_cspro.TabIndex = 91
        Me.ToolTip1.SetToolTip(Me.num_cspro, "Moltiplica le coordinate del profilo per il coefficiente di scala indicato.")
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(216, 179)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(88, 12)
        Me.Label29.TabIndex = 90
        Me.Label29.Text = "(scala coord vertici)"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label29, "Moltiplica le coordinate del profilo per il coefficiente di scala indicato.")
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(33, 179)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(94, 12)
        Me.Label28.TabIndex = 89
        Me.Label28.Text = "(inverti ordine vertici)"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label28, "Inverte l'ordine delle coordinate dei vertici del profilo.")
        '
        'bt_scapro
        '
        Me.bt_scapro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_scapro.Image = CType(resources.GetObject("bt_scapro.Image"), System.Drawing.Image)
        Me.bt_scapro.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.bt_scapro.Location = New System.Drawing.Point(144, 174)
        Me.bt_scapro.Name = "bt_scapro"
        Me.bt_scapro.Size = New System.Drawing.Size(25, 25)
        Me.bt_scapro.TabIndex = 88
        Me.ToolTip1.SetToolTip(Me.bt_scapro, "Moltiplica le coordinate del profilo per il coefficiente di scala indicato.")
        Me.bt_scapro.UseVisualStyleBackColor = False
        '
        'bt_invpro
        '
        Me.bt_invpro.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_invpro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_invpro.Image = CType(resources.GetObject("bt_invpro.Image"), System.Drawing.Image)
        Me.bt_invpro.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.bt_invpro.Location = New System.Drawing.Point(2, 174)
        Me.bt_invpro.Name = "bt_invpro"
        Me.bt_invpro.Size = New System.Drawing.Size(25, 25)
        Me.bt_invpro.TabIndex = 87
        Me.ToolTip1.SetToolTip(Me.bt_invpro, "Inverte l'ordine delle coordinate dei vertici del profilo.")
        Me.bt_invpro.UseVisualStyleBackColor = False
        '
        'Button17
        '
        Me.Button17.Image = CType(resources.GetObject("Button17.Image"), System.Drawing.Image)
        Me.Button17.Location = New System.Drawing.Point(279, 143)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(25, 25)
        Me.Button17.TabIndex = 86
        Me.ToolTip1.SetToolTip(Me.Button17, "importa da dxf")
        Me.Button17.UseVisualStyleBackColor = True
        '
        'CtrGri_vers
        '
        Me.CtrGri_vers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrGri_vers.AutoScroll = True
        Me.CtrGri_vers.AutoScrollMinSize = New System.Drawing.Size(21, 21)
        Me.CtrGri_vers.BackColor = System.Drawing.SystemColors.Window
        Me.CtrGri_vers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrGri_vers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrGri_vers.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CtrGri_vers.GriSegnala = OmniaIS.CtrGriStringhe.TabTipoSegnalazione.MessaggioBox_Celle
        Me.CtrGri_vers.GriTitoloColLar = 20
        Me.CtrGri_vers.Location = New System.Drawing.Point(3, 3)
        Me.CtrGri_vers.Name = "CtrGri_vers"
        Me.CtrGri_vers.Size = New System.Drawing.Size(301, 138)
        Me.CtrGri_vers.TabIndex = 78
        '
        'Button1
        '
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button1.Location = New System.Drawing.Point(2, 143)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 25)
        Me.Button1.TabIndex = 83
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button2.Location = New System.Drawing.Point(27, 143)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 25)
        Me.Button2.TabIndex = 84
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(53, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 12)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "(aggiungi/elimina  vertici profilo)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CtrPanTendina_masso
        '
        Me.CtrPanTendina_masso.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_masso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_col1)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_col0)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_eli)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_agg)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label48)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_desc)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label47)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_lis)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_Di_sdv)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label12)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_Di)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label24)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_Vv_sdv)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_Vh_sdv)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label14)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_num)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label9)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_P)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label8)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_Vv)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label7)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_Vh)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label6)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label3)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_xi)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label5)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_yi)
        Me.CtrPanTendina_masso.Controls.Add(Me.cb_disg_puntiforme)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label89)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_x)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label90)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label91)
        Me.CtrPanTendina_masso.Controls.Add(Me.c_M_y)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label16)
        Me.CtrPanTendina_masso.Controls.Add(Me.Label15)
        Me.CtrPanTendina_masso.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.CtrPanTendina_masso.Location = New System.Drawing.Point(3, 233)
        Me.CtrPanTendina_masso.Name = "CtrPanTendina_masso"
        Me.CtrPanTendina_masso.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_masso.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.CtrPanTendina_masso.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanTendina_masso.PanColoreSfondoTitolo1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CtrPanTendina_masso.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina_masso.PanImmagine = Nothing
        Me.CtrPanTendina_masso.PanTitolo = "  Masso"
        Me.CtrPanTendina_masso.Size = New System.Drawing.Size(309, 220)
        Me.CtrPanTendina_masso.TabIndex = 8
        '
        'c_M_col1
        '
        Me.c_M_col1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_M_col1.Location = New System.Drawing.Point(279, 77)
        Me.c_M_col1.Name = "c_M_col1"
        Me.c_M_col1.Size = New System.Drawing.Size(25, 25)
        Me.c_M_col1.TabIndex = 148
        Me.ToolTip1.SetToolTip(Me.c_M_col1, "Colore ""2"" per le traiettorie di questa zone di origine")
        '
        'c_M_col0
        '
        Me.c_M_col0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_M_col0.Location = New System.Drawing.Point(248, 77)
        Me.c_M_col0.Name = "c_M_col0"
        Me.c_M_col0.Size = New System.Drawing.Size(25, 25)
        Me.c_M_col0.TabIndex = 147
        Me.ToolTip1.SetToolTip(Me.c_M_col0, "Colore ""1"" per le traiettorie di questa zone di origine")
        '
        'c_M_eli
        '
        Me.c_M_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_M_eli.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_eli.Image = CType(resources.GetObject("c_M_eli.Image"), System.Drawing.Image)
        Me.c_M_eli.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.c_M_eli.Location = New System.Drawing.Point(279, 22)
        Me.c_M_eli.Name = "c_M_eli"
        Me.c_M_eli.Size = New System.Drawing.Size(25, 25)
        Me.c_M_eli.TabIndex = 146
        Me.c_M_eli.UseVisualStyleBackColor = False
        '
        'c_M_agg
        '
        Me.c_M_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_M_agg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.c_M_agg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_agg.Image = CType(resources.GetObject("c_M_agg.Image"), System.Drawing.Image)
        Me.c_M_agg.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.c_M_agg.Location = New System.Drawing.Point(254, 22)
        Me.c_M_agg.Name = "c_M_agg"
        Me.c_M_agg.Size = New System.Drawing.Size(25, 25)
        Me.c_M_agg.TabIndex = 145
        Me.c_M_agg.UseVisualStyleBackColor = False
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(3, 55)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(93, 13)
        Me.Label48.TabIndex = 144
        Me.Label48.Text = "Descrizione ="
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_desc
        '
        Me.c_M_desc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_M_desc.Location = New System.Drawing.Point(102, 51)
        Me.c_M_desc.Name = "c_M_desc"
        Me.c_M_desc.Size = New System.Drawing.Size(202, 20)
        Me.c_M_desc.TabIndex = 143
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(3, 27)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(51, 13)
        Me.Label47.TabIndex = 139
        Me.Label47.Text = "Zona ="
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_lis
        '
        Me.c_M_lis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_M_lis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_M_lis.FormattingEnabled = True
        Me.c_M_lis.Location = New System.Drawing.Point(60, 23)
        Me.c_M_lis.Name = "c_M_lis"
        Me.c_M_lis.Size = New System.Drawing.Size(188, 22)
        Me.c_M_lis.TabIndex = 138
        '
        'c_M_Di_sdv
        '
        Me.c_M_Di_sdv.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_Di_sdv.ForeColor = System.Drawing.Color.Black
        Me.c_M_Di_sdv.Location = New System.Drawing.Point(226, 152)
        Me.c_M_Di_sdv.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_Di_sdv.Name = "c_M_Di_sdv"
        Me.c_M_Di_sdv.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Tempo, OmniaIS.UMis.TipoDimensione.Nessuna_Dimensione, 1.0R)
        Me.c_M_Di_sdv.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, OmniaIS.UMis.OpzTestoNumero.ModoWarning.No_Warning)
        Me.c_M_Di_sdv.Size = New System.Drawing.Size(55, 20)
        Me.c_M_Di_sdv.TabIndex = 91
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(119, 155)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(31, 14)
        Me.Label12.TabIndex = 90
        Me.Label12.Text = "D ="
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_Di
        '
        Me.c_M_Di.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_Di.ForeColor = System.Drawing.Color.Black
        Me.c_M_Di.Location = New System.Drawing.Point(151, 152)
        Me.c_M_Di.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_M_Di.Name = "c_M_Di"
        Me.c_M_Di.NumGrandezza = New OmniaIS.UMisGrandezza("", OmniaIS.UMis.Dimensione.Tempo, OmniaIS.UMis.TipoDimensione.Nessuna_Dimensione, 1.0R)
        Me.c_M_Di.NumOpzioni = New OmniaIS.UMis.OpzTestoNumero(OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, OmniaIS.UMis.OpzTestoNumero.ModoWarning.No_Warning)
        Me.c_M_Di.Size = New System.Drawing.Size(58, 20)
        Me.c_M_Di.TabIndex = 89
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(205, 154)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(20, 14)
        Me.Label24.TabIndex = 92
        Me.Label24.Text = "±"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_M_Vv_sdv
        '
        Me.c_M_Vv_sdv.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_M_Vv_sdv.ForeColor = System.Drawing.Color.Black
        InitializeComponentDati()
        InitializeComponentAnalisi()
        InitializeComponentOpzioni()
    End Sub
End Class
