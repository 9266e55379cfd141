' Declares the controls of a designer-generated Windows Forms dialog as fields of a partial Form
' class. The controls include OmniaIS.CtrNumero inputs (each declared right after a Label), check
' boxes, radio buttons, NumericUpDown spinners, a combo box and text box, panels, group boxes, a
' tab page and a string grid. Every control field is Friend WithEvents. That makes the controls
' reachable from anywhere in the assembly, and Handles clauses follow a control when its field is
' reassigned. The components container and one Boolean flag are the only Private members.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CadutaMassi
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The six Label/CtrNumero pairs that start here share the c_bar_fs_ prefix with the c_bar_fs
    ''' combo box and the c_bar_fs_desc text box declared further down.
    ''' </summary>
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents c_bar_fs_gei As OmniaIS.CtrNumero
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents c_bar_fs_gmo As OmniaIS.CtrNumero
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents c_bar_fs_gpb As OmniaIS.CtrNumero
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents c_bar_fs_gvb As OmniaIS.CtrNumero
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents c_bar_fs_gdb As OmniaIS.CtrNumero
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents c_bar_fs_grt As OmniaIS.CtrNumero
    ''' <summary>
    ''' As a NumericUpDown, nb_cas_sem yields a Decimal Value held between its Minimum and Maximum,
    ''' unlike the OmniaIS.CtrNumero inputs.
    ''' </summary>
    Friend WithEvents nb_cas_sem As System.Windows.Forms.NumericUpDown
    Friend WithEvents cb_cas_fis As System.Windows.Forms.CheckBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents c_oc_crsp_cff As OmniaIS.CtrNumero
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents c_oc_crsp_csf As OmniaIS.CtrNumero
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents c_oc_crsp_cvn As OmniaIS.CtrNumero
    ''' <summary>
    ''' c_modri_cr/c_modri_ck and c_modrs_ro/c_modrs_sc are RadioButton pairs, and radio buttons
    ''' sharing a parent container are mutually exclusive in Windows Forms.
    ''' </summary>
    Friend WithEvents c_modri_cr As System.Windows.Forms.RadioButton
    Friend WithEvents c_modri_ck As System.Windows.Forms.RadioButton
    Friend WithEvents Rotoscivolamento As System.Windows.Forms.GroupBox
    Friend WithEvents c_msco_sm As System.Windows.Forms.CheckBox
    Friend WithEvents c_modrs_ro As System.Windows.Forms.RadioButton
    Friend WithEvents c_modrs_sc As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents CtrPancolonna_dati2 As OmniaIS.CtrPanColonna
    ''' <summary>
    ''' Each OmniaIS.CtrPanTendina in this class is declared directly before a Panel.
    ''' </summary>
    Friend WithEvents CtrPanTendina_foresta As OmniaIS.CtrPanTendina
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents CtrGri_TipFor As OmniaIS.CtrGriStringhe
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CtrPancolonna_opz As OmniaIS.CtrPanColonna
    Friend WithEvents CtrPanTendina1 As OmniaIS.CtrPanTendina
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents CtrPanTendina2 As OmniaIS.CtrPanTendina
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents c_bar_fs_desc As System.Windows.Forms.TextBox
    Friend WithEvents c_bar_fs As System.Windows.Forms.ComboBox
    Friend WithEvents CtrPancolonna_ris As OmniaIS.CtrPanColonna
    Friend WithEvents CtrPanTendina3 As OmniaIS.CtrPanTendina
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CtrPanTendina4 As OmniaIS.CtrPanTendina
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents c_sezineve As System.Windows.Forms.CheckBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents c_sezdxmax As OmniaIS.CtrNumero
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents cb_tnc As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Unlike the controls, this flag is Private and not WithEvents, so only this class can use it,
    ''' and as a Boolean field it starts as False.
    ''' </summary>
    Private m_DisattivaEvento As Boolean

End Class
