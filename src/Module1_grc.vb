' Holds the whole program's state in public module fields, together with the calculations that
' read and write those fields: rock-mass ratings (RMR, RMR89, Q, GSI, RQD, SMR), a 3D wedge check,
' a 2D planar sliding check, and the defaults and import for the rock-fall profile. Main builds
' g_dp and checks for the graphics libraries. It then calls ResetTutto and
' FileImportaAvvioProgramma before running Form1, so every field holds its default before the
' import overwrites the rock-fall data and before any form reads it. The rating functions turn
' enum choices into points, and NonScelto scores 0 because those functions fall out of their
' Select and return the default. FsCuneoCompleto reads the stc_, st3d_ and SSm1_ fields, runs
' EquilCuneo for five load cases, each static and with both signs of the vertical seismic
' coefficient, and writes rounded factors back to stc_ fields.
Option Strict On
Option Explicit On

Imports OmniaIS

Public Module Module1_grc

    ''' <summary>
    ''' Program descriptor, created first in Main. ResetTutto sets its NomeFile, ResetDatiGiaciture
    ''' reads DemoAttiva, and the import reads DirProgra and TitoloProg. None of those may run
    ''' before Main assigns it.
    ''' </summary>
    Friend g_dp As EstDatiProgramma

    ''' <summary>
    ''' Tolerance in radians used by FsCuneoCompleto to sort intersection lines by plunge. A plunge
    ''' within ±0.000001 is treated as flat and takes the dip-direction comparison branch instead of
    ''' a plain sign test.
    ''' </summary>
    Public Const NULLO As Double = 0.000001

    '---------------------------------------------
    '   definizione delle costanti che riguardano
    '   l'immissione dei dati
    '---------------------------------------------
    Public Const NCS_DA_DXF As Integer = 2                      'sistemi di coord. ammessi nel DXF
    Public Const NCS_DA_MOUSE As Integer = 2                    'sistemi di coord. ammessi nel mouse
    Public Const NULLO_DA_DXF As Double = 0.000001              'valore limite per zero in DXF
    Public Const DISTANZAMAXARCHI As Integer = 1                'distanza massima in mm
    Public Const SUDDMAXARCHI As Integer = 20                   'suddivisione massima nelle curve
    Public Const SUDDMINARCHI As Integer = 5                    'suddivisione minima nelle curve

    '-----------------------------------------------
    '   costanti che riguardano il numero massimo
    '   consentito per questa o quella entità
    '-----------------------------------------------
    Public Const DIM001 As Integer = 500         '##  numero max. giaciture
    ''' <summary>
    ''' DIM002 sizes both dimensions of s_gden01. A VB array bound is the upper index, not the
    ''' length, so that grid is 82 by 82.
    ''' </summary>
    Public Const DIM002 As Integer = 81          '##  numero max. poligoni
    Public Const DIM003 As Integer = 20          '##  colonne  poligoni
    Public Const DIM004 As Integer = 20          '##  righe    poligoni
    ''' <summary>
    ''' Profile vertex capacity: the cm_vrs_ arrays have indices 0 to 1000. ImportaDaGeoMassi caps
    ''' the vertex count at this value, so an import fills at most indices 0 to 999.
    ''' </summary>
    Public Const DIM005 As Integer = 1000        '##  numero max. punti profilo
    ''' <summary>
    ''' Terrain-type capacity: the cm_ter_ arrays run 0 to 200, and the import caps cm_ter_Num at
    ''' 200.
    ''' </summary>
    Public Const DIM006 As Integer = 200         '##  numero max. tipi di terreno
    ''' <summary>
    ''' Barrier capacity: the cm_bar_ per-barrier arrays run 0 to 80, and the import caps cm_bar_num
    ''' at 80.
    ''' </summary>
    Public Const DIM007 As Integer = 80          '##  numero max. barriere
    Public Const DIM008 As Integer = 5000
    Public Const DIM009 As Integer = 2000
    Public Const DIM010 As Integer = 5000
    Public Const DIM011 As Integer = 100
    Public Const DIM012 As Integer = 30
    Public Const DIM013 As Integer = 30
    ''' <summary>
    ''' Caps the imported count of barrier safety-coefficient sets at 10. The cm_bar_fsb_ arrays are
    ''' declared with bound 10, so an import fills at most indices 0 to 9.
    ''' </summary>
    Public Const DIM014 As Integer = 10

#Region "Dati geotecnici - RMR64"

    ''' <summary>
    ''' The rmr_ choices feed RMRCalcolaP1 to RMRCalcolaP6. CalcolaSMR also reuses P1 to P5 from
    ''' these same fields. A field never set, or reset by ResetDatiRMR, holds NonScelto and
    ''' contributes 0 points.
    ''' </summary>
    Public rmr_p1_scelto As RMRSceltaP1
    Public rmr_p2_scelto As RMRSceltaP2
    Public rmr_p3_scelto As RMRSceltaP3
    Public rmr_p4_scelto As RMRSceltaP4
    Public rmr_p5_scelto As RMRSceltaP5
    Public rmr_p6i_scelto As RMRSceltaP6tipoInclinazione
    Public rmr_p6o_scelto As RMRSceltaP6tipoOpera
    ''' <summary>
    ''' RSRCalcola reads this value when its rmr flag is True, so it must already hold the RMR total
    ''' at that point.
    ''' </summary>
    Public rmr_calcolato As Integer         'valore RMR calcolato
    Public rmr_compilato As Boolean         'false se non completo o non valido
#End Region

#Region "Dati geotecnici - RMR89"

    ''' <summary>
    ''' Each _calc flag is set True by the matching RMR89_Calcola function and cleared by
    ''' ResetDatiRMR89. Each _val field holds that rating, rounded to one decimal for P1 to P3.
    ''' RMR89_CalcolaRMR_Res adds up the _val fields.
    ''' </summary>
    Public rmr89_p1_calc As Boolean
    Public rmr89_p1_val As Double
    ''' <summary>
    ''' The raw inputs are kept beside the ratings: the strength for P1, the RQD for P2 and the
    ''' spacing for P3. They are written only when the function is not called with Xgrafico True.
    ''' </summary>
    Public rmr89_p1_sigma As Double
    Public rmr89_p2_calc As Boolean         'true se calcolato
    Public rmr89_p2_val As Double
    Public rmr89_p2_rqd As Double
    Public rmr89_p3_calc As Boolean
    Public rmr89_p3_val As Double
    Public rmr89_p3_spaz As Double
    Public rmr89_p4_calc As Boolean
    Public rmr89_p4_val As Double
    '
    Public rmr89_p4_v1_val As Integer
    ''' <summary>
    ''' The five integer sub-ratings v1 to v5 are added by RMR89_CalcolaP4 into rmr89_p4_val. An
    ''' unset sub-rating counts as 0.
    ''' </summary>
    Public rmr89_p4_v1_txt As String
    Public rmr89_p4_v2_val As Integer
    Public rmr89_p4_v2_txt As String
    Public rmr89_p4_v3_val As Integer
    Public rmr89_p4_v3_txt As String
    Public rmr89_p4_v4_val As Integer
    Public rmr89_p4_v4_txt As String
    Public rmr89_p4_v5_val As Integer
    Public rmr89_p4_v5_txt As String
    Public rmr89_p5_calc As Boolean
    Public rmr89_p5_val As Double
    Public rmr89_p6_calc As Boolean
    Public rmr89_p6_val As Double
    '
    Public rmr89_p5_scelto As RMRSceltaP5
    ''' <summary>
    ''' RMR89 keeps its own water and orientation choices, separate from rmr_p5_scelto,
    ''' rmr_p6i_scelto and rmr_p6o_scelto, so the two ratings can differ on these parameters.
    ''' </summary>
    Public rmr89_p6i_scelto As RMRSceltaP6tipoInclinazione
    Public rmr89_p6o_scelto As RMRSceltaP6tipoOpera
    '
    Public rmr89_calcolato As Integer  'valore RMR calcolato
    Public rmr89_compilato As Boolean         'false se non completo o non valido
    '
    Public rmr89_coe As Double
    ''' <summary>
    ''' rmr89_coe, rmr89_phi and rmr89_E are all linear functions of rmrRMRb, set together by
    ''' RMR89_CalcolaRMR_Res.
    ''' </summary>
    Public rmr89_phi As Double
    Public rmr89_E As Double
    '
    Public rmrRMRa As Integer
    ''' <summary>
    ''' rmrRMRa sums P1 to P4, rmrRMRb adds P5, and rmrRMRc adds P6. Each total is CInt of the
    ''' decimal sum, so each is rounded once, not built from already rounded totals.
    ''' </summary>
    Public rmrRMRb As Integer
    Public rmrRMRc As Integer

#End Region

#Region "Dati geotecnici - Q di Barton"

    ''' <summary>
    ''' RQD used as the numerator of Q in QCalcola. RQDqualità takes a parameter with the same name,
    ''' and that parameter hides this field inside the function.
    ''' </summary>
    Public q_rqd As Integer
    Public q_jv As Double
    '
    Public q_ja_scelto As QSceltaJa
    Public q_jn_scelto As QSceltaJn
    Public q_jr_scelto As QSceltaJr
    Public q_jw_scelto As QSceltaJw
    Public q_srf_scelto As QSceltaSRF
    ''' <summary>
    ''' RSRCalcola takes the base-10 logarithm of this value. It must therefore be positive whenever
    ''' the q branch is used.
    ''' </summary>
    Public q_calcolato As Double          'valore Q calcolato
    Public q_compilato As Boolean         'false se non completo o non valido

#End Region

#Region "Dati geomeccanici - GSI"

    ''' <summary>
    ''' GSI choices use their own enums, with the same members and the same points as the RMR ones.
    ''' There is no water choice: GSICalcola adds a fixed term in its place.
    ''' </summary>
    Public gsi_p1_scelto As GSISceltaP1
    Public gsi_p2_scelto As GSISceltaP2
    Public gsi_p3_scelto As GSISceltaP3
    Public gsi_p4_scelto As GSISceltaP4
    Public gsi_p6i_scelto As GSISceltaP6tipoInclinazione
    Public gsi_p6o_scelto As GSISceltaP6tipoOpera
    Public gsi_calcolato As Integer         'valore GSI calcolato
    Public gsi_compilato As Boolean         'false se non completo o non valido

#End Region

#Region "Dati geotecnici - Deere"

    Public deere_rqd As Integer         'RQD
    Public deere_rqd_txt As String      'Condizione
    Public deere_calc_rqd As Boolean    'false se non calcolato
    Public deere_jv As Double
    Public deere_calc_jv As Boolean    'false se non calcolato
    Public deere_sm As Double
    Public deere_calc_sm As Boolean    'false se non calcolato
    Public deere_calcolato As Integer  'RQD calcolato
    Public deere_compilato As Boolean         'false se non completo o non valido

#End Region

#Region "Dati geotecnici - Wickham SMR"

    ''' <summary>
    ''' Wickham SMR fields. ResetDatiWick zeroes the integer ratings and the total and clears
    ''' wick_compilato. The texts and decimal values are left as they are.
    ''' </summary>
    Public wick_A1 As Integer
    Public wick_A2 As Integer
    Public wick_A1_txt As String
    Public wick_A2_txt As String
    Public wick_A2_valore As Double
    Public wick_B As Integer
    Public wick_B_txt As String
    Public wick_B_valore As Double
    Public wick_C As Integer
    Public wick_C_txt As String
    Public wick_C_valore As Double
    Public wick_rel As Integer
    Public wick_rel_txt As String

    Public wick_calcolato As Integer   'valore SMR calcolato
    Public wick_compilato As Boolean         'false se non completo o non valido

#End Region

#Region "Dati geotecnici - Roma"

    ''' <summary>
    ''' CalcolaSMR multiplies roma_F1_valore, roma_F2_valore and roma_F3_valore, then adds
    ''' roma_F4_valore. When these values come from CalcolaF, F1 and F2 lie between 0.15 and 1 and
    ''' F3 is 0 or negative.
    ''' </summary>
    Public roma_F1_valore As Double        'parametro di regola
    Public roma_F1_immGiunto As Double  'provvisorio
    Public roma_F1_immFronte As Double  'provvisorio
    Public roma_F2_valore As Double
    Public roma_F2_inclGiunto As Double    'provvisorio
    Public roma_F3_valore As Integer        'parametro di regola
    Public roma_F3_inclVers As Double      'provvisorio
    ''' <summary>
    ''' Written by CalcolaF together with F3, describing which band the dip difference fell in.
    ''' </summary>
    Public roma_F3_txt As String           'commento
    '
    Public roma_F4 As Integer
    Public roma_F4_valore As Integer        'parametro di regola
    Public roma_F4_txt As String           'commento
    '
    Public roma_calcolato As Integer         'valore SMR calcolato
    Public roma_calcolato_txt As String         'valore SMR calcolato
    Public roma_compilato As Boolean         'false se non completo o non valido

#End Region

#Region "Dati geotecnici - Jeoengineering Korea"

    ''' <summary>
    ''' ResetDatiJeK zeroes all eleven coefficients, empties their texts, and clears the derived
    ''' cohesion, friction, modulus and reference RMR89 values together with jek_rmrc_ok.
    ''' </summary>
    Public jek_1 As Integer          'coefficiente 1
    Public jek_2 As Integer          'coefficiente 2
    Public jek_3 As Integer          'coefficiente 3
    Public jek_4 As Integer          'coefficiente 4
    Public jek_5 As Integer          'coefficiente 5
    Public jek_6 As Integer          'coefficiente 6
    Public jek_7 As Integer          'coefficiente 7
    Public jek_8 As Integer          'coefficiente 8
    Public jek_9 As Integer          'coefficiente 9
    Public jek_10 As Integer          'coefficiente 10
    Public jek_11 As Integer          'coefficiente 11
    Public jek_1_txt As String        'coefficiente 1
    Public jek_2_txt As String     'coefficiente 2
    Public jek_3_txt As String     'coefficiente 3
    Public jek_4_txt As String     'coefficiente 4
    Public jek_5_txt As String     'coefficiente 5
    Public jek_6_txt As String     'coefficiente 6
    Public jek_7_txt As String     'coefficiente 7
    Public jek_8_txt As String     'coefficiente 8
    Public jek_9_txt As String     'coefficiente 9
    Public jek_10_txt As String     'coefficiente 10
    Public jek_11_txt As String     'coefficiente 11
    Public jek_txt As String      'commento
    Public jek_rmrc_ok As Boolean    'vero se in corrispondenza di tale valore di RMR89 sono disponibili ciò che occorre per il calcolo
    Public jek_rmrc As Double    'valore del RMR89 corrispondente
    '
    Public jek_coe As Double    'coesione, calcolata in funzione dei parametri
    Public jek_phi As Double    'angolo d'attrito, calcolata in funzione dei parametri
    Public jek_E As Double  'modulo elastico, calcolato in funzione dei parametri


    Public jek_calcolato As Double  'RMRc89 di riferimento
    Public jek_compilato As Boolean         'true/false se completo/non completo o non valido

#End Region

#Region "Dati geotecnici - GSI"

    Public rob_calcolato As Double  'valore GSI
    Public rob_compilato As Boolean         'true/false se completo/non completo o non valido

    ''' <summary>
    ''' ResetDatiROB zeroes these integer choices and empties their texts. rob_coe and rob_phi are
    ''' kept as strings, not numbers.
    ''' </summary>
    Public rob_A1 As Integer
    Public rob_A1s As Integer

    Public rob_A1_txt As String     'stringa ALTERAZIONE
    Public rob_A2 As Integer
    Public rob_A2_txt As String     'stringa CONDIZIONE
    Public rob_A3 As Integer
    Public rob_A3_txt As String     'stringa STRUTTURA
    Public rob_A4 As Integer
    Public rob_A4_txt As String     'stringa RESISTENZA

    Public rob_CoePhi As Boolean        'vero se e' stato inserito mcr
    Public rob_coe As String        'coesione
    Public rob_phi As String        'angolo d'attrito
    Public rob_cls As String

#End Region

#Region "Dati geotecnici - Sensitivity"

    Public sen_calcolato As Double
    Public sen_compilato As Boolean         'true/false se completo/non completo o non valido

    Public sen_A1 As Double
    Public sen_A1_Is As Double
    Public sen_A1_R As Double
    Public sen_A1_K_ok As Boolean
    Public sen_A1_K As Integer    'Parametro K

    Public sen_A1_Su As Double     'SENSITIVITY unit

    Public sen_A2 As Double
    Public sen_A2_rqd As Double
    Public sen_A3 As Double     'sample strenght
    Public sen_A3_s As Double

    Public sen_A4 As Double     'weak zone volume percentage (% : 0~100 not 0~1)

    Public sen_A4_1 As Integer
    Public sen_A4_2 As Integer
    Public sen_A4_3 As Integer
    Public sen_A4_4 As Integer
    Public sen_A4_5 As Integer
    Public sen_A4_1_txt As String
    Public sen_A4_2_txt As String
    Public sen_A4_3_txt As String
    Public sen_A4_4_txt As String
    Public sen_A4_5_txt As String
    Public sen_A5 As Double     'Intensity of the brittle shear zones
    Public sen_A6 As Double     'Intensity of the dissolution weak zones

    Public sen_A5_txt As String     'stringa Intensity of the brittle shear zones
    Public sen_A6_txt As String     'stringa Intensity of the dissolution weak zones

    Public sen_coe As String        'coesione
    Public sen_phi As String        'angolo d'attrito
    Public sen_cls As String

#End Region

#Region "Dati di giacitura dei fronti"

    ''' <summary>
    ''' Count of planes in use in g_dip, g_dipdir and g_nome. The arrays have 501 slots, 0 to
    ''' DIM001.
    ''' </summary>
    Public g_numgia As Integer                      'num. delle giaciture
    Public g_dip_fronte As Double
    Public g_dipdir_fronte As Double
    Public g_nome_fronte As String                  'nome del fronte
    Public fronte_ok As Boolean
    Public g_dip(DIM001) As Double
    Public g_dipdir(DIM001) As Double
    Public g_nome(DIM001) As String
    Public g_dip_mark_1 As Double
    Public g_dipdir_mark_1 As Double
    Public g_dip_mark_2 As Double
    Public g_dipdir_mark_2 As Double
    Public g_attrito_mark As Double
    ''' <summary>
    ''' Count of used entries in the g_*_markI arrays. It starts at 1 and ResetDatiGiaciture sets it
    ''' back to 1 after clearing the entries below the old count.
    ''' </summary>
    Public g_dip_markI_num As Integer = 1
    Public g_dip_markI_1(DIM011) As Double
    Public g_dipdir_markI_1(DIM011) As Double
    Public g_dip_markI_2(DIM011) As Double
    Public g_dipdir_markI_2(DIM011) As Double
    Public g_attrito_markI(DIM011) As Double

#End Region

#Region "Dati calcolati o da visualizzare"

    ''' <summary>
    ''' ResetRisultati sets this to -1 and sets s_sc to True.
    ''' </summary>
    Public s_paster As Integer      'subblock parameter
    Public s_sc As Boolean          'subblock parameter
    Public s_usapeso As Boolean
    Public s_gden01_max As Double
    Public s_gden01_min As Double
    Public s_nomega01 As Double
    Public s_diplinea As Double
    Public s_dipdirlinea As Double
    Public s_aper As Double         'Angolo apertura
    Public t_dip As Double
    Public t_dipdir As Double

    Public s_gden01(DIM002, DIM002) As Double

    Public s_poli As String         'stringa perimetro
    Public s_giaciture As String    'stringa giaciture
    Public s_densita As String      'stringa densità

#End Region

#Region " cuneo di roccia "

    Public stc_metodo As Integer        'metodo (Hoek & Bray (0) / Baczynski (1))
    Public stc_LancStab As Integer = 0

    Public stc_LancStab_i As Integer = 0

    ''' <summary>
    ''' FsCuneoCompleto reads stc_j1_phi and stc_j2_phi separately for each joint, not this single
    ''' angle.
    ''' </summary>
    Public stc_phi As Double            'angolo di attrito (unica per i giunti)
    Public stc_j1_dip As Double         'inclinazione del giunto J1
    Public stc_j1_dipdir As Double      'direzione di immersione del giunto J1
    Public stc_j2_dip As Double         'inclinazione del giunto J2
    Public stc_j2_dipdir As Double      'direzione di immersione del giunto J2
    Public stc_jfr_dip As Double        'inclinazione giacitura fronte
    Public stc_jfr_dipdir As Double     'dir. immers. giacitura fronte
    Public stc_js_dip As Double         'inclinazione della superficie
    Public stc_js_dipdir As Double      'dir. immers. della superficie
    ''' <summary>
    ''' When this value is 0, FsCuneoCompleto zeroes the crack face area. The crack's dip and dip
    ''' direction still enter the intersection-line and coefficient formulas whatever this value is.
    ''' </summary>
    Public stc_jtr_presente As Integer  'indica la presenza del giunto di trazione (se maggiore di zero c'e' e se uguale a zero no)
    Public stc_jtr_dip As Double
    Public stc_jtr_dipdir As Double
    Public stc_j1_colore As Color = Color.Red
    Public stc_j2_colore As Color = Color.Cyan
    Public stc_jfr_colore As Color = Color.Gray
    Public stc_js_colore As Color = Color.FromArgb(250, 192, 255, 192)
    Public stc_jtr_colore As Color = Color.Orange

    ''' <summary>
    ''' Plane vectors. FsCuneoCompleto normalises vtjtr_P and passes vtjtr_p_p to AreaPoli as the
    ''' normal of the crack face.
    ''' </summary>
    Public vtjfr As G3dVettore
    Public vtjfr_P As G3dVettore
    Public vtjfr_p_p As G3dVettore

    Public vtj1 As G3dVettore
    Public vtj1_P As G3dVettore
    Public vtj1_p_p As G3dVettore

    Public vtj2 As G3dVettore
    Public vtj2_P As G3dVettore
    Public vtj2_p_p As G3dVettore

    Public vtjs As G3dVettore
    Public vtjs_p As G3dVettore
    Public vtjs_p_p As G3dVettore

    Public vtjtr As G3dVettore
    Public vtjtr_P As G3dVettore
    Public vtjtr_p_p As G3dVettore

    Public vt_fronte As G3dVettore
    Public vt_p1prp4pr As G3dVettore

    '---dati geometrici del fronte
    Public stc_D As Double
    Public stc_H As Double              'altezza del fronte

    '---dati geometrici del cuneo
    Public stc_pcn_fend(15) As G3dPunto

    ''' <summary>
    ''' Wedge corners. FsCuneoCompleto reads indices 1 to 6. Faces 1-2-3-6 and 3-4-5-6 are the two
    ''' joint faces, and triangle 2-3-4 is the crack face; every EquilCuneo case receives the same
    ''' six points.
    ''' </summary>
    Public stc_bcn_bloc(7) As G3dPunto

    '---dati calcolati
    Public stc_fs_sempl As Double       'coefficiente di sicurezza calcolato con FsCuneoSemplificato

    ''' <summary>
    ''' Factors for cases 1 to 5 of FsCuneoCompleto, rounded to three decimals. The _ssmSU and
    ''' _ssmGIU fields hold the same case run with a positive and then a negated vertical seismic
    ''' coefficient.
    ''' </summary>
    Public stc_fs_compl_1 As Double
    Public stc_fs_compl_2 As Double
    Public stc_fs_compl_3 As Double
    Public stc_fs_compl_4 As Double
    Public stc_fs_compl_5 As Double
    ''' <summary>
    ''' Case switches, reset by ResetTutto and by the sample data: cases 1 to 4 on, case 5 (custom)
    ''' off. The _tipo strings hold the sliding mode code of the static run.
    ''' </summary>
    Public stc_fs_compl_1_ok As Boolean = True
    Public stc_fs_compl_1_ok_tipo As String
    Public stc_fs_compl_2_ok As Boolean = True
    Public stc_fs_compl_2_ok_tipo As String
    Public stc_fs_compl_3_ok As Boolean = True
    Public stc_fs_compl_3_ok_tipo As String
    Public stc_fs_compl_4_ok As Boolean = True
    Public stc_fs_compl_4_ok_tipo As String
    Public stc_fs_compl_5_ok As Boolean = False
    Public stc_fs_compl_5_ok_tipo As String
    ''' <summary>
    ''' Case 5 options. AG scales the crack water by AG_prc percent, AP scales the J1/J2 water by
    ''' AP_prc percent, and FO adds bolts and external forces. Both percentages start at 100.
    ''' </summary>
    Public stc_fs_compl_5_ok_AG As Boolean = True
    Public stc_fs_compl_5_ok_AG_prc As Double = 100
    Public stc_fs_compl_5_ok_AP As Boolean = True
    Public stc_fs_compl_5_ok_AP_prc As Double = 100
    Public stc_fs_compl_5_ok_FO As Boolean = True
    Public stc_fs_compl_1_ssmSU As Double
    Public stc_fs_compl_1_ssmGIU As Double
    Public stc_fs_compl_2_ssmSU As Double
    Public stc_fs_compl_2_ssmGIU As Double
    Public stc_fs_compl_3_ssmSU As Double
    Public stc_fs_compl_3_ssmGIU As Double
    Public stc_fs_compl_4_ssmSU As Double
    Public stc_fs_compl_4_ssmGIU As Double
    Public stc_fs_compl_5_ssmSU As Double
    Public stc_fs_compl_5_ssmGIU As Double
    ''' <summary>
    ''' FsCuneoCompleto multiplies this by the scaled rock unit weight to get the wedge weight, so
    ''' it must be set before that call.
    ''' </summary>
    Public stc_volume As Double
    Public stc_peso As Double
    Public stc_int_dip As Double
    Public stc_int_dipdir As Double
    Public stc_j1_phi As Double
    Public stc_j2_phi As Double
    Public stc_j1_coe As Double
    Public stc_j2_coe As Double
    ''' <summary>
    ''' The sample data use 0.0026 for rock and 0.00098 for water. FsCuneoCompleto multiplies both
    ''' by their partial coefficients and then by 10000 before use.
    ''' </summary>
    Public stc_gr As Double         'peso specifico roccia
    Public stc_gw As Double         'peso specifico acqua

    ''' <summary>
    ''' Up to 21 external forces, at indices 0 to 20. stc_foe_num counts the used entries, which are
    ''' always the first ones, and EliminaFoe keeps them packed from index 0.
    ''' </summary>
    Public stc_foe_dip(20) As Double            'spinte esterne - inclinazione
    Public stc_foe_dipdir(20) As Double         'spinte esterne - direzione di immersione
    Public stc_foe_int(20) As Double            'spinte esterne - intensità
    Public stc_foe_x(20) As Double              'spinte esterne - x
    Public stc_foe_y(20) As Double              'spinte esterne - y
    Public stc_foe_dentro(20) As Boolean
    Public stc_foe_num As Integer               'spinte esterne - numero

    ''' <summary>
    ''' Up to 21 bolts, at indices 0 to 20, packed from index 0. stc_tir_num counts them and
    ''' EliminaTir removes one by shifting the later entries down.
    ''' </summary>
    Public stc_tir_dip(20) As Double           'tiranti attivi - inclinazione
    Public stc_tir_dipdir(20) As Double        'tiranti attivi - direzione di immersione
    Public stc_tir_int(20) As Double           'tiranti attivi - intensità
    Public stc_tir_res(20) As Double           'tiranti attivi - capacita` resistente
    Public stc_tir_aop(20) As Integer
    Public stc_tir_x(20) As Double             'tiranti attivi - x
    Public stc_tir_y(20) As Double             'tiranti attivi - y
    Public stc_tir_dentro(20) As Boolean
    Public stc_tir_num As Integer              'tiranti - numero

#End Region

#Region " st3d - "
    'stabilita 3d

    Public st3d_coeff_c As Double       'coefficiente parziale coesione
    ''' <summary>
    ''' Partial coefficients. Cohesion is divided by coeff_c, tan(phi) by coeff_phi, and unit
    ''' weights are multiplied by coeff_gamma and coeff_gammaW. Example: phi 30° with coeff_phi 1.25
    ''' gives atan(0.5774/1.25), about 24.8°.
    ''' </summary>
    Public st3d_coeff_phi As Double     'coefficiente parziale angolo d'attrito
    Public st3d_coeff_gamma As Double       'coefficiente parziale peso roccia
    Public st3d_coeff_gammaW As Double       'coefficiente parziale peso acqua
    Public st3d_coeff_forza As Double       'coefficiente parziale forzanti (spinte)
    ''' <summary>
    ''' ResetTutto sets the minimum factor to 1.3 and all the other coefficients to 1.0.
    ''' </summary>
    Public st3d_coeff_fsmin As Double       'coefficiente di sicurezza minimo

#End Region

#Region " st2d -  Stabilita' Fronte in 2D "
    'stabilità fronte in 2d

    Public st2d_SI As Boolean        'Sezione definita (non invalida)
    ''' <summary>
    ''' Inputs of calcolaFS. inc_fr and inc_psci enter the force angle, and inc_psci alone sets the
    ''' sliding plane. The height is taken from the points returned by calcolaPunti2D.
    ''' </summary>
    Public st2d_inc_fr As Double        'inclinazione del fronte
    Public st2d_inc_psup As Double    'inclinazione del piano superiore rispetto all'orizzontale
    Public st2d_inc_psci As Double    'inclinazione del piano di scivolamento
    Public st2d_H As Double    'altezza del fronte
    ''' <summary>
    ''' calcolaFS subtracts Z from the height to get the sliding length. Zw is the water depth it
    ''' uses for both water forces.
    ''' </summary>
    Public st2d_Z As Double
    Public st2d_Zw As Double
    Public st2d_c As Double    'coesione
    Public st2d_phi As Double    'angolo d'attrito
    Public st2d_gamma As Double    'peso specifico
    Public st2d_f As Boolean    'presenza di forzante sul fronte
    Public st2d_f_inc As Double    'inclinazione del vettore
    Public st2d_f_int As Double    'intensità della forzante
    ''' <summary>
    ''' Static factor from calcolaFS. The kvSu and kvGiu fields are the seismic factors with the
    ''' vertical inertia acting up and down.
    ''' </summary>
    Public st2d_fs As Double    'Fattore di sicurezza calcolato
    Public st2d_fs_ssm_kvSu As Double    'Fattore di sicurezza calcolato
    Public st2d_fs_ssm_kvGiu As Double    'Fattore di sicurezza calcolato
    Public st2d_coeff_c As Double       'coefficiente parziale coesione
    Public st2d_coeff_phi As Double     'coefficiente parziale angolo d'attrito
    Public st2d_coeff_gamma As Double       'coefficiente parziale peso roccia
    Public st2d_coeff_gammaW As Double       'coefficiente parziale peso acqua
    Public st2d_coeff_forza As Double       'coefficiente parziale forzanti (spinte)
    Public st2d_coeff_fsmin As Double       'coefficiente di sicurezza minimo

#End Region

#Region "Grafico sismico - parametri"
    ''' <summary>
    ''' ConvertiCT maps these members to the T1–T4 categories of NorNTC17gen18. Any other value maps
    ''' to Ind.
    ''' </summary>
    Public Enum Sisma_CatTopo
        categoria_T1
        categoria_T2
        categoria_T3
        categoria_T4
    End Enum
    Public SSM1_Si As Boolean
    Public SSM1_CatTopo As Sisma_CatTopo        '% categoria topografica
    Public SSM1_CatSott As Sisma_CatSott        '% categoria sottosuolo
    Public SSM1_Fo As Double
    Public SSM1_ag As Double
    ''' <summary>
    ''' The horizontal and vertical seismic coefficients read by FsCuneoCompleto and calcolaFS.
    ''' DefaultSisma does not assign them.
    ''' </summary>
    Public SSm1_kh As Double
    Public SSm1_kv As Double
#End Region

#Region "GeoMassi - dati"

    Public cm_usato As Boolean
    ''' <summary>
    ''' Number of profile vertices. For each vertex, cm_vrs_PunTer and cm_vrs_PunFor give an index
    ''' into the terrain and forest tables; in the defaults, vertex 2 uses terrain 7.
    ''' </summary>
    Public cm_vrs_VertNum As Integer   'numero vertici del Profilo
    Public cm_vrs_VertX(DIM005) As Double
    Public cm_vrs_VertZ(DIM005) As Double
    Public cm_vrs_PunTer(DIM005) As Integer
    Public cm_vrs_PunFor(DIM005) As Integer

    ''' <summary>
    ''' Number of terrain types in use. The import caps it at 200.
    ''' </summary>
    Public cm_ter_Num As Integer      'numero tipi di terreno
    Public cm_ter_desc(DIM006) As String
    Public cm_ter_colr(DIM006) As Color
    Public cm_ter_Rt(DIM006) As Double    'coefficiente restituzione tangenziale
    Public cm_ter_Rt_Sdev(DIM006) As Double  ' e sua deviazione standard
    Public cm_ter_Rn(DIM006) As Double    'coefficiente restituzione normale
    Public cm_ter_Rn_Sdev(DIM006) As Double  ' e sua deviazione standard
    Public cm_ter_De(DIM006) As Double
    Public cm_ter_De_Sdev(DIM006) As Double  ' e sua deviazione standard
    Public cm_ter_Mu(DIM006) As Double
    Public cm_ter_Mu_Sdev(DIM006) As Double
    Public cm_ter_Sr(DIM006) As Double

    ''' <summary>
    ''' Number of forest types in use. The import caps it at 30, while the arrays run 0 to 30.
    ''' </summary>
    Public cm_for_nro As Integer      'numero tipi di foresta
    Public cm_for_desc(30) As String
    Public cm_for_colr(30) As Color
    Public cm_for_hz(30) As Double
    Public cm_for_hz_sdev(30) As Double     '  e sua deviazione standard
    Public cm_for_mx(30) As Double
    Public cm_for_mx_sdev(30) As Double
    Public cm_for_my(30) As Double
    Public cm_for_my_sdev(30) As Double

    ''' <summary>
    ''' Detachment zones. cm_zd_tipo is 1 for a rectangular area and 0 otherwise, as written by the
    ''' import and the defaults.
    ''' </summary>
    Public cm_zd_nro As Integer      'numero zone di distacco
    Public cm_zd_desc(30) As String
    Public cm_zd_tipo(30) As Integer
    Public cm_zd_X0(30) As Double
    Public cm_zd_Z0(30) As Double
    Public cm_zd_X1(30) As Double
    Public cm_zd_Z1(30) As Double
    Public cm_zd_col0(30) As Color
    Public cm_zd_col1(30) As Color
    Public cm_zd_di_pv(30) As Double
    Public cm_zd_di_d(30) As Double
    Public cm_zd_di_d_Sdev(30) As Double
    Public cm_zd_di_num(30) As Integer
    Public cm_zd_di_velH(30) As Double
    Public cm_zd_di_velH_Sdev(30) As Double
    Public cm_zd_di_velV(30) As Double
    Public cm_zd_di_velV_Sdev(30) As Double

    ''' <summary>
    ''' Number of barriers in use. The import caps it at 80.
    ''' </summary>
    Public cm_bar_num As Integer      'numero barriere
    Public cm_bar_X0(DIM007) As Double
    Public cm_bar_Z0(DIM007) As Double
    Public cm_bar_X1(DIM007) As Double
    Public cm_bar_Z1(DIM007) As Double
    Public cm_bar_desc(DIM007) As String    ' descrizioni
    Public cm_bar_cat_Sel(DIM007) As Double
    Public cm_bar_cat_Mel(DIM007) As Double
    Public cm_bar_pzs(DIM007) As Double
    Public cm_bar_cs0(DIM007) As Double
    Public cm_bar_cs1(DIM007) As Double
    Public cm_bar_veri(DIM007) As Integer
    Public cm_bar_ifs(DIM007) As Integer

    Public cm_bar_Rn As Double     'coefficiente restituzione normale
    Public cm_bar_Rn_Sdv As Double     ' e sua deviazione standard
    Public cm_bar_Rt As Double     'coefficiente restituzione tangenziale
    Public cm_bar_Rt_Sdv As Double     ' e sua deviazione standard
    Public cm_bar_De As Double
    Public cm_bar_De_Sdv As Double     ' e sua deviazione standard
    Public cm_bar_tipo As Integer

    ''' <summary>
    ''' Number of barrier safety-coefficient sets. The defaults use one set, and the import caps the
    ''' count at 10.
    ''' </summary>
    Public cm_bar_fsb_nro As Integer      'numero coefficienti delle barriere
    Public cm_bar_fsb_desc(10) As String
    Public cm_bar_fsb_dp(10) As Double
    Public cm_bar_fsb_rb(10) As Double
    Public cm_bar_fsb_vo(10) As Double
    Public cm_bar_fsb_ga(10) As Double
    Public cm_bar_fsb_tr(10) As Double
    Public cm_bar_fsb_r(10) As Double
    Public cm_bar_fsb_h(10) As Double
    Public cm_bar_fsb_e(10) As Double

    Public cm_tr_sc As Double = 1
    Public cm_col_bar As Color = System.Drawing.Color.Fuchsia
    Public cm_col_barsup As Color = System.Drawing.Color.Gold
    Public cm_col_traMax As Color = System.Drawing.Color.Red
    Public cm_col_traMin As Color = System.Drawing.Color.Yellow
    Public cm_col_grafMedia As Color = System.Drawing.Color.Black    'colore grafico velocita' medie lungo le traiettorie
    Public cm_col_grafMax As Color = System.Drawing.Color.Blue     'colore grafico velocita' massime lungo le traiettorie
    Public cm_col_grafMin As Color = System.Drawing.Color.Green     'colore grafico velocita' minime lungo le traiettorie

    'variabili casuali
    Public cm_cas_fis As Boolean      'se true si usa il seme fisso cm_cas_sem
    ''' <summary>
    ''' Seed used when cm_cas_fis is True. DefaultCadMas sets 12345678, and the import replaces it
    ''' with the file's value.
    ''' </summary>
    Public cm_cas_sem As Integer      'valore del seme

    'opzioni di calcolo
    Public cm_opz_sezineve As Boolean
    Public cm_opz_sezdxmax As Double
    Public cm_opz_scarto As Integer
    Public cm_opz_scivse_tem As Double     '    (Tmin)
    Public cm_opz_scivse_dis As Double     '    (Dmin)
    Public cm_opz_scivse_vel As Double     '    (Vnmin)
    Public cm_opz_risStop As Integer
    Public cm_opz_risStop_vel As Double     '    (Vmin)
    Public cm_opz_risStop_en As Double     '    (Emin)
    Public cm_opz_modri As Integer      'modello rimbalzo
    Public cm_opz_scrn_v As Boolean
    Public cm_opz_scrn_kv As Double
    Public cm_opz_scrn_m As Boolean
    Public cm_opz_scrn_km As Double
    Public cm_opz_crsp_cfF As Double
    Public cm_opz_crsp_cSF As Double
    Public cm_opz_crsp_cVn As Double
    Public cm_opz_modrs As Integer      'modello rotoscivolam. 0=teorico  1=automatico
    Public cm_opz_modrs0_sr As Boolean      '   (solo se =0) simula rotolamento?

    'parametri per l'analisi cinematica della caduta massi
    Public cm_cin_rm As GeoCadutaMassi2D.DatiAnalisi
    Public cm_tr_avvio As Boolean
    Public cm_tr_t As Double
    Public cm_tr_dt As Double
    Public cm_tr_tMax As Double
    Public cm_tr_ir As Integer

    'indicatore di audio
    Public cm_audio As Boolean

#End Region

#Region "Relazione di calcolo - Quali sezioni relaziono"

    Public rel_1 As Boolean = True
    Public rel_2 As Boolean = True
    Public rel_3 As Boolean = True
    Public rel_4 As Boolean = True
    Public rel_5 As Boolean = True
    Public rel_6 As Boolean = True
    Public rel_6_en As Boolean = False
    Public rel_7 As Boolean = True

#End Region

    ''' <summary>
    ''' Report header fields. ResetTutto fills them with placeholder labels and stamps dg_dataril
    ''' with the current time.
    ''' </summary>
    Public dg_impresa As String
    Public dg_commit As String
    Public dg_locsito As String
    Public dg_dataril As Date
    Public dg_caratt As String
    Public dg_oper As String
    Public dg_filogo As String
    Public note_class_eseg As String

#Region "Dati di giacitura dei giunti"

    Public giac_compilato As Boolean         'false se non completo

#End Region

    Public giac_densElab As Boolean

    <STAThread()>
    Sub Main()
        '
        '   definizione delle informazioni sul programma
        '
        g_dp = New EstDatiProgramma("", OmniaIS.Est.LivelloProtezione.LivelloSviluppo, "IS GeoRocce", "gr", "grc", "", "19", _
            New OmniaIS03.Chiave.IndiceModulo() {OmniaIS03.Chiave.IndiceModulo.Tecnica}, _
            "0001")


        ' If the program descriptor refuses to start, Main returns and nothing is initialised or
        ' shown.
        If g_dp.AvvioProgramma Then
            Dim xnav4 As Boolean = False
            ' Any exception from the library test is treated the same as the libraries being
            ' absent.
            Try
                xnav4 = EstXna.TestXnaV4
            Catch ex As Exception
                xnav4 = False
            End Try


            ' Without the libraries the form is never created. The user is only offered the
            ' download page, and the program then ends whichever answer is given.
            If Not xnav4 Then
                Dim msg As String = "Questo programma necessita delle librerie ""DirectX 9"" e ""XNA 4"" di Microsoft."
                msg &= Environment.NewLine
                msg &= "Si desidera scaricarle dal sito ufficiale?"
                If MessageBox.Show(msg, "Librerie mancanti", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                    Try

                        ' The page is opened through the shell. Any failure to start it is
                        ' swallowed, and the program still ends afterwards.
                        Dim p As New Process
                        p.StartInfo.FileName = "https://www.microsoft.com/en-us/download/details.aspx?id=27598"
                        p.Start()

                    Catch ex As Exception

                    End Try

                End If

            Else

                ' ResetTutto must run before the import. It loads the rock-fall defaults that
                ' FileImportaAvvioProgramma then overwrites, and it needs g_dp to be built
                ' already.
                ResetTutto()
                FileImportaAvvioProgramma()

                '##
                '## bisogna attivare i visual styles, perche quelli dell'assembly
                '## non funzionano!
                '##
                Application.EnableVisualStyles()
                ' Visual styles are enabled before the first form is created, so Form1 and its
                ' controls pick them up.
                Dim fragr As New Form1 '##
                Application.Run(fragr) '##

            End If

        End If


    End Sub

    ''' <summary>
    ''' Brings every shared field back to a new-project state, in this order: header texts, file
    ''' name, rating inputs, results, 3D partial coefficients, wedge case switches, then the
    ''' rock-fall, 2D slope and seismic inputs.
    ''' </summary>
    Public Sub ResetTutto()

        dg_impresa = "Impresa"
        dg_commit = "Committente"
        dg_locsito = "Località"
        dg_dataril = Now
        dg_caratt = "non definite"
        dg_oper = "Nome operatore"
        dg_filogo = ""
        note_class_eseg = ""

        ' New projects start under this fixed file name until saved otherwise.
        g_dp.NomeFile = "gr_nuovo.grc"

        ResetDati()
        ResetRisultati()

        ' Partial coefficients of 1.0 leave strengths and weights unchanged in FsCuneoCompleto.
        ' 1.3 is the minimum factor.
        st3d_coeff_c = 1.0
        st3d_coeff_phi = 1.0
        st3d_coeff_gamma = 1.0
        st3d_coeff_gammaW = 1.0
        st3d_coeff_forza = 1.0
        st3d_coeff_fsmin = 1.3

        stc_fs_compl_1_ok = True
        stc_fs_compl_2_ok = True
        stc_fs_compl_3_ok = True
        stc_fs_compl_4_ok = True
        stc_fs_compl_5_ok = False

        ' These three defaults reset the rock-fall, 2D slope and seismic inputs. ResetDati does
        ' not cover them.
        DefaultCadMas()
        DefaultSt2D()
        DefaultSisma()

    End Sub

    ''' <summary>
    ''' Clears the stereonet and density result settings and texts. Input fields are left to
    ''' ResetDati.
    ''' </summary>
    Public Sub ResetRisultati()
        s_paster = -1      'subblock parameter
        s_sc = True        'subblock parameter
        s_usapeso = False
        s_poli = ""
        s_giaciture = ""
        s_densita = ""
        ' The rock-fall results belong to the analysis, not to the project.
        cm_cin_rm = Nothing
        '
    End Sub

    ''' <summary>
    ''' Resets the inputs of each rating method and the plane list. The stc_, st2d_ and cm_ inputs
    ''' are reset separately by ResetTutto.
    ''' </summary>
    Public Sub ResetDati()
        ResetDatiRMR()
        ResetDatiRMR89()
        ResetDatiQ()
        ResetDatiGSI()
        ResetDatiDeere()
        ResetDatiWick()
        ResetDatiRoma()
        ResetDatiJeK()
        ResetDatiROB()
        ResetDatiGiaciture()
    End Sub

    ''' <summary>
    ''' Setting every choice to NonScelto makes each RMRCalcolaP function return 0 until the user
    ''' picks again.
    ''' </summary>
    Public Sub ResetDatiRMR()
        rmr_p1_scelto = RMRSceltaP1.NonScelto
        rmr_p2_scelto = RMRSceltaP2.NonScelto
        rmr_p3_scelto = RMRSceltaP3.NonScelto
        rmr_p4_scelto = RMRSceltaP4.NonScelto
        rmr_p5_scelto = RMRSceltaP5.NonScelto
        rmr_p6i_scelto = RMRSceltaP6tipoInclinazione.NonScelto
        rmr_p6o_scelto = RMRSceltaP6tipoOpera.NonScelto
        rmr_calcolato = 0
        rmr_compilato = False
    End Sub

    ''' <summary>
    ''' Clears the calc flags and the RMR89 total. The stored _val ratings and the P5/P6 choices are
    ''' kept.
    ''' </summary>
    Public Sub ResetDatiRMR89()
        rmr89_p1_calc = False
        rmr89_p2_calc = False
        rmr89_p3_calc = False
        rmr89_p4_calc = False
        rmr89_p5_calc = False
        rmr89_p6_calc = False
        rmr89_calcolato = 0
        rmr89_compilato = False
    End Sub

    ''' <summary>
    ''' Returns every Q factor to NonScelto and RQD to 0. Clearing q_compilato marks the stored Q as
    ''' not valid.
    ''' </summary>
    Public Sub ResetDatiQ()
        q_ja_scelto = QSceltaJa.NonScelto
        q_jn_scelto = QSceltaJn.NonScelto
        q_jr_scelto = QSceltaJr.NonScelto
        q_jw_scelto = QSceltaJw.NonScelto
        q_srf_scelto = QSceltaSRF.NonScelto
        q_rqd = 0
        q_jv = 0.0
        q_calcolato = 0
        q_compilato = False
    End Sub

    Public Sub ResetDatiGSI()
        gsi_p1_scelto = GSISceltaP1.NonScelto
        gsi_p2_scelto = GSISceltaP2.NonScelto
        gsi_p3_scelto = GSISceltaP3.NonScelto
        gsi_p4_scelto = GSISceltaP4.NonScelto
        gsi_p6i_scelto = GSISceltaP6tipoInclinazione.NonScelto
        gsi_p6o_scelto = GSISceltaP6tipoOpera.NonScelto
        gsi_calcolato = 0
        gsi_compilato = False
    End Sub

    Public Sub ResetDatiDeere()
        deere_jv = 0.0
        deere_sm = 0.0
        deere_rqd = 0
        deere_calcolato = 0
        deere_compilato = False
    End Sub

    Public Sub ResetDatiWick()
        wick_A1 = 0
        wick_A2 = 0
        wick_B = 0
        wick_C = 0
        wick_rel = 0
        wick_calcolato = 0
        wick_compilato = False
    End Sub

    ''' <summary>
    ''' Clears the SMR total and its text, along with the F1, F2 and F3 inputs and values. The F4
    ''' fields are not touched here.
    ''' </summary>
    Public Sub ResetDatiRoma()
        roma_calcolato = 0
        roma_calcolato_txt = ""
        roma_compilato = False
        roma_F1_immGiunto = 0.0           'provvisorio
        roma_F1_immFronte = 0.0           'provvisorio
        roma_F1_valore = 0.0
        roma_F2_inclGiunto = 0.0          'provvisorio
        roma_F2_valore = 0.0
        roma_F2_inclGiunto = 0.0
        roma_F3_inclVers = 0.0            'provvisorio
        roma_F3_valore = 0
    End Sub

    Public Sub ResetDatiJeK()

        jek_1 = 0
        jek_2 = 0
        jek_3 = 0
        jek_4 = 0
        jek_5 = 0
        jek_6 = 0
        jek_7 = 0
        jek_8 = 0
        jek_9 = 0
        jek_10 = 0
        jek_11 = 0

        jek_1_txt = ""
        jek_2_txt = ""
        jek_3_txt = ""
        jek_4_txt = ""
        jek_5_txt = ""
        jek_6_txt = ""
        jek_7_txt = ""
        jek_8_txt = ""
        jek_9_txt = ""
        jek_10_txt = ""
        jek_11_txt = ""

        jek_calcolato = 0.0
        jek_compilato = False

        jek_coe = 0.0
        jek_phi = 0.0
        jek_E = 0.0
        jek_rmrc_ok = False
        jek_rmrc = 0.0
    End Sub

    Public Sub ResetDatiROB()

        rob_calcolato = 0.0
        rob_compilato = False

        rob_A1 = 0
        rob_A1_txt = ""
        rob_A2 = 0
        rob_A2_txt = ""
        rob_A3 = 0
        rob_A3_txt = ""
        rob_A4 = 0
        rob_A4_txt = ""

        rob_A1s = 0

        rob_CoePhi = False
        rob_coe = ""
        rob_phi = ""
    End Sub

    ''' <summary>
    ''' Zeroes the plane attitudes, names the slots "Piano kN", clears the marks, and in demo mode
    ''' loads a fixed set of 100 planes.
    ''' </summary>
    Public Sub ResetDatiGiaciture()
        For I As Integer = 0 To DIM001 - 1
            g_dip(I) = 0.0
            g_dipdir(I) = 0.0
            ' Names use the 1-based position: index 0 becomes "Piano k1" and index 499 becomes
            ' "Piano k500".
            g_nome(I) = String.Format("Piano k{0}", I + 1)
        Next
        g_numgia = 0
        giac_compilato = False
        giac_densElab = False
        '
        For I As Integer = 0 To g_dip_markI_num - 1
            g_dip_markI_1(I) = 0.0
            g_dipdir_markI_1(I) = 0.0
            g_dip_markI_2(I) = 0.0
            g_dipdir_markI_2(I) = 0.0
            g_attrito_markI(I) = 0.0
        Next
        g_dip_markI_num = 1
        '
        If g_dp.DemoAttiva Then

            g_numgia = 100

            g_nome(0) = "k1"
            g_dip(0) = 45
            g_dipdir(0) = 45

            g_nome(1) = "k2"
            g_dip(1) = 10
            g_dipdir(1) = 124

            g_nome(2) = "k3"
            g_dip(2) = 86
            g_dipdir(2) = 351

            g_nome(3) = "k4"
            g_dip(3) = 36
            g_dipdir(3) = 215

            g_nome(4) = "k5"
            g_dip(4) = 85
            g_dipdir(4) = 301

            g_nome(5) = "k6"
            g_dip(5) = 10
            g_dipdir(5) = 205

            g_nome(6) = "k7"
            g_dip(6) = 20
            g_dipdir(6) = 95

            g_nome(7) = "k8"
            g_dip(7) = 87
            g_dipdir(7) = 5

            g_nome(8) = "k9"
            g_dip(8) = 80
            g_dipdir(8) = 45

            g_nome(9) = "k10"
            g_dip(9) = 74
            g_dipdir(9) = 124

            g_nome(10) = "k11"
            g_dip(10) = 52
            g_dipdir(10) = 300

            g_nome(11) = "k12"
            g_dip(11) = 68
            g_dipdir(11) = 69

            g_nome(12) = "k13"
            g_dip(12) = 45
            g_dipdir(12) = 256

            g_nome(13) = "k14"
            g_dip(13) = 30
            g_dipdir(13) = 350

            g_nome(14) = "k15"
            g_dip(14) = 47
            g_dipdir(14) = 310

            g_nome(15) = "k16"
            g_dip(15) = 73
            g_dipdir(15) = 108

            g_nome(16) = "k17"
            g_dip(16) = 3
            g_dipdir(16) = 180

            g_nome(17) = "k18"
            g_dip(17) = 84
            g_dipdir(17) = 32

            g_nome(18) = "k19"
            g_dip(18) = 84
            g_dipdir(18) = 32

            g_nome(19) = "k20"
            g_dip(19) = 89
            g_dipdir(19) = 144

            g_nome(20) = "k21"
            g_dip(20) = 75
            g_dipdir(20) = 34

            g_nome(21) = "k22"
            g_dip(21) = 82
            g_dipdir(21) = 315

            g_nome(22) = "k23"
            g_dip(22) = 82
            g_dipdir(22) = 234

            g_nome(23) = "k24"
            g_dip(23) = 84
            g_dipdir(23) = 127

            g_nome(24) = "k25"
            g_dip(24) = 82
            g_dipdir(24) = 50

            g_nome(25) = "k26"
            g_dip(25) = 89
            g_dipdir(25) = 163

            g_nome(26) = "k27"
            g_dip(26) = 89
            g_dipdir(26) = 163

            g_nome(27) = "k28"
            g_dip(27) = 88
            g_dipdir(27) = 220

            g_nome(28) = "k29"
            g_dip(28) = 2
            g_dipdir(28) = 317

            g_nome(29) = "k30"
            g_dip(29) = 82
            g_dipdir(29) = 312

            g_nome(30) = "k31"
            g_dip(30) = 85
            g_dipdir(30) = 76

            g_nome(31) = "k32"
            g_dip(31) = 5
            g_dipdir(31) = 155

            g_nome(32) = "k33"
            g_dip(32) = 89
            g_dipdir(32) = 45

            g_nome(33) = "k34"
            g_dip(33) = 88
            g_dipdir(33) = 214

            g_nome(34) = "k35"
            g_dip(34) = 81
            g_dipdir(34) = 28

            g_nome(35) = "k36"
            g_dip(35) = 82
            g_dipdir(35) = 38

            g_nome(36) = "k37"
            g_dip(36) = 88
            g_dipdir(36) = 246

            g_nome(37) = "k38"
            g_dip(37) = 83
            g_dipdir(37) = 146

            g_nome(38) = "k39"
            g_dip(38) = 84
            g_dipdir(38) = 330

            g_nome(39) = "k40"
            g_dip(39) = 89
            g_dipdir(39) = 42

            g_nome(40) = "k41"
            g_dip(40) = 89
            g_dipdir(40) = 48

            g_nome(41) = "k42"
            g_dip(41) = 8
            g_dipdir(41) = 227

            g_nome(42) = "k43"
            g_dip(42) = 82
            g_dipdir(42) = 83

            g_nome(43) = "k44"
            g_dip(43) = 86
            g_dipdir(43) = 54

            g_nome(44) = "k45"
            g_dip(44) = 86
            g_dipdir(44) = 44

            g_nome(45) = "k46"
            g_dip(45) = 82
            g_dipdir(45) = 245

            g_nome(46) = "k47"
            g_dip(46) = 18
            g_dipdir(46) = 69

            g_nome(47) = "k48"
            g_dip(47) = 84
            g_dipdir(47) = 37

            g_nome(48) = "k49"
            g_dip(48) = 21
            g_dipdir(48) = 165

            g_nome(49) = "k50"
            g_dip(49) = 85
            g_dipdir(49) = 49

            g_nome(50) = "k51"
            g_dip(50) = 17
            g_dipdir(50) = 153

            g_nome(51) = "k52"
            g_dip(51) = 85
            g_dipdir(51) = 53

            g_nome(52) = "k53"
            g_dip(52) = 86
            g_dipdir(52) = 334

            g_nome(53) = "k54"
            g_dip(53) = 9
            g_dipdir(53) = 227

            g_nome(54) = "k55"
            g_dip(54) = 78
            g_dipdir(54) = 48

            g_nome(55) = "k56"
            g_dip(55) = 20
            g_dipdir(55) = 36

            g_nome(56) = "k57"
            g_dip(56) = 45
            g_dipdir(56) = 12

            g_nome(57) = "k58"
            g_dip(57) = 88
            g_dipdir(57) = 333

            g_nome(58) = "k59"
            g_dip(58) = 17
            g_dipdir(58) = 18

            g_nome(59) = "k60"
            g_dip(59) = 87
            g_dipdir(59) = 54

            g_nome(60) = "k61"
            g_dip(60) = 88
            g_dipdir(60) = 154

            g_nome(61) = "k62"
            g_dip(61) = 79
            g_dipdir(61) = 53

            g_nome(62) = "k63"
            g_dip(62) = 76
            g_dipdir(62) = 191

            g_nome(63) = "k64"
            g_dip(63) = 82
            g_dipdir(63) = 313

            g_nome(64) = "k65"
            g_dip(64) = 84
            g_dipdir(64) = 53

            g_nome(65) = "k66"
            g_dip(65) = 88
            g_dipdir(65) = 156

            g_nome(66) = "k67"
            g_dip(66) = 87
            g_dipdir(66) = 325

            g_nome(67) = "k68"
            g_dip(67) = 6
            g_dipdir(67) = 260

            g_nome(68) = "k69"
            g_dip(68) = 88
            g_dipdir(68) = 231

            g_nome(69) = "k70"
            g_dip(69) = 65
            g_dipdir(69) = 296

            g_nome(70) = "k71"
            g_dip(70) = 77
            g_dipdir(70) = 52

            g_nome(71) = "k72"
            g_dip(71) = 79
            g_dipdir(71) = 49

            g_nome(72) = "k73"
            g_dip(72) = 86
            g_dipdir(72) = 239

            g_nome(73) = "k74"
            g_dip(73) = 88
            g_dipdir(73) = 35

            g_nome(74) = "k75"
            g_dip(74) = 9
            g_dipdir(74) = 217

            g_nome(75) = "k76"
            g_dip(75) = 87
            g_dipdir(75) = 46

            g_nome(76) = "k77"
            g_dip(76) = 88
            g_dipdir(76) = 45

            g_nome(77) = "k78"
            g_dip(77) = 80
            g_dipdir(77) = 41

            g_nome(78) = "k79"
            g_dip(78) = 82
            g_dipdir(78) = 50

            g_nome(79) = "k80"
            g_dip(79) = 71
            g_dipdir(79) = 346

            g_nome(80) = "k81"
            g_dip(80) = 50
            g_dipdir(80) = 128

            g_nome(81) = "k82"
            g_dip(81) = 83
            g_dipdir(81) = 51

            g_nome(82) = "k83"
            g_dip(82) = 89
            g_dipdir(82) = 330

            g_nome(83) = "k84"
            g_dip(83) = 65
            g_dipdir(83) = 24

            g_nome(84) = "k85"
            g_dip(84) = 87
            g_dipdir(84) = 114

            g_nome(85) = "k86"
            g_dip(85) = 85
            g_dipdir(85) = 228

            g_nome(86) = "k87"
            g_dip(86) = 17
            g_dipdir(86) = 86

            g_nome(87) = "k88"
            g_dip(87) = 24
            g_dipdir(87) = 87

            g_nome(88) = "k89"
            g_dip(88) = 31
            g_dipdir(88) = 2

            g_nome(89) = "k90"
            g_dip(89) = 83
            g_dipdir(89) = 138

            g_nome(90) = "k91"
            g_dip(90) = 89
            g_dipdir(90) = 104

            g_nome(91) = "k92"
            g_dip(91) = 81
            g_dipdir(91) = 145

            g_nome(92) = "k93"
            g_dip(92) = 84
            g_dipdir(92) = 327

            g_nome(93) = "k94"
            g_dip(93) = 60
            g_dipdir(93) = 167

            g_nome(94) = "k95"
            g_dip(94) = 77
            g_dipdir(94) = 25

            g_nome(95) = "k96"
            g_dip(95) = 71
            g_dipdir(95) = 346

            g_nome(96) = "k97"
            g_dip(96) = 78
            g_dipdir(96) = 344

            g_nome(97) = "k98"
            g_dip(97) = 10
            g_dipdir(97) = 110

            g_nome(98) = "k99"
            g_dip(98) = 28
            g_dipdir(98) = 90

            g_nome(99) = "k100"
            g_dip(99) = 29
            g_dipdir(99) = 89

        End If

    End Sub

    ''' <summary>
    ''' Maps the strength choice to 15, 12, 7, 4, 2, 1 or 0 points. NonScelto, or any value not
    ''' listed, falls out of the Select, and the function returns its default of 0.
    ''' </summary>
    Public Function RMRCalcolaP1() As Integer
        '
        Select Case rmr_p1_scelto
            Case RMRSceltaP1.MaggioreDi250
                Return 15
            Case RMRSceltaP1.Tra100E250
                Return 12
            Case RMRSceltaP1.Tra50E100
                Return 7
            Case RMRSceltaP1.Tra25E50
                Return 4
            Case RMRSceltaP1.Tra5E25
                Return 2
            Case RMRSceltaP1.Tra1E5
                Return 1
            Case RMRSceltaP1.MinoreDi1
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' RQD bands give 20, 17, 13, 8 or 3 points. An unset choice gives 0, below the lowest band.
    ''' </summary>
    Public Function RMRCalcolaP2() As Integer
        '
        Select Case rmr_p2_scelto
            Case RMRSceltaP2.Tra90E100
                Return 20
            Case RMRSceltaP2.Tra75E90
                Return 17
            Case RMRSceltaP2.Tra50E75
                Return 13
            Case RMRSceltaP2.Tra25E50
                Return 8
            Case RMRSceltaP2.MinoreDi25
                Return 3
        End Select
    End Function

    ''' <summary>
    ''' Spacing bands give 20, 15, 10, 8 or 5 points. An unset choice gives 0.
    ''' </summary>
    Public Function RMRCalcolaP3() As Integer
        '
        Select Case rmr_p3_scelto
            Case RMRSceltaP3.MaggioreDi2
                Return 20
            Case RMRSceltaP3.Tra0p6E2
                Return 15
            Case RMRSceltaP3.Tra0p2E0p6
                Return 10
            Case RMRSceltaP3.Tra60E200
                Return 8
            Case RMRSceltaP3.MinoreDi60
                Return 5
        End Select
    End Function

    ''' <summary>
    ''' Joint condition gives 30, 25, 20, 10 or 0 points. RiempS and NonScelto both give 0, so a 0
    ''' does not show whether a choice was made.
    ''' </summary>
    Public Function RMRCalcolaP4() As Integer
        '
        Select Case rmr_p4_scelto
            Case RMRSceltaP4.MoltoScabre
                Return 30
            Case RMRSceltaP4.PocoScabreD
                Return 25
            Case RMRSceltaP4.PocoScabreS
                Return 20
            Case RMRSceltaP4.Lisce
                Return 10
            Case RMRSceltaP4.RiempS
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Groundwater gives 15, 10, 7, 4 or 0 points. MaggioreDi125 and NonScelto both give 0.
    ''' </summary>
    Public Function RMRCalcolaP5() As Integer
        '
        Select Case rmr_p5_scelto
            Case RMRSceltaP5.Nessuna
                Return 15
            Case RMRSceltaP5.MinoreDi10
                Return 10
            Case RMRSceltaP5.Tra10E25
                Return 7
            Case RMRSceltaP5.Tra25E125
                Return 4
            Case RMRSceltaP5.MaggioreDi125
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' The orientation adjustment needs both an inclination class and a work type. If either is
    ''' NonScelto, the nested Select matches nothing and 0 is returned, the same as a very
    ''' favourable orientation. Example: Sfavorevole with Pendii gives -50.
    ''' </summary>
    Public Function RMRCalcolaP6() As Integer
        '
        Select Case rmr_p6i_scelto
            Case RMRSceltaP6tipoInclinazione.MoltoFavorevole
                Select Case rmr_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : Return 0
                    Case RMRSceltaP6tipoOpera.Fondazioni : Return 0
                    Case RMRSceltaP6tipoOpera.Pendii : Return 0
                End Select
            Case RMRSceltaP6tipoInclinazione.Favorevole
                Select Case rmr_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : Return -2
                    Case RMRSceltaP6tipoOpera.Fondazioni : Return -2
                    Case RMRSceltaP6tipoOpera.Pendii : Return -5
                End Select
            Case RMRSceltaP6tipoInclinazione.Mediocre
                Select Case rmr_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : Return -5
                    Case RMRSceltaP6tipoOpera.Fondazioni : Return -7
                    Case RMRSceltaP6tipoOpera.Pendii : Return -25
                End Select
            Case RMRSceltaP6tipoInclinazione.Sfavorevole
                Select Case rmr_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : Return -10
                    Case RMRSceltaP6tipoOpera.Fondazioni : Return -15
                    Case RMRSceltaP6tipoOpera.Pendii : Return -50
                End Select
            Case RMRSceltaP6tipoInclinazione.MoltoSfavorevole
                Select Case rmr_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : Return -12
                    Case RMRSceltaP6tipoOpera.Fondazioni : Return -25
                    Case RMRSceltaP6tipoOpera.Pendii : Return -60
                End Select
        End Select
    End Function

    Public Enum ClasseRilevataRMR
        MoltoScadente = 1
        Scadente = 2
        Discreta = 3
        Buona = 4
        Ottima = 5
    End Enum

    ''' <summary>
    ''' Bands of 20 with inclusive upper limits: 20 is MoltoScadente, 21 is Scadente, and 81 and
    ''' above is Ottima. A negative total, which P6 can produce, is MoltoScadente.
    ''' </summary>
    Public Function RMRClasse(ByVal rmr As Integer) As ClasseRilevataRMR
        If rmr <= 20 Then
            Return ClasseRilevataRMR.MoltoScadente
        ElseIf rmr <= 40 Then
            Return ClasseRilevataRMR.Scadente
        ElseIf rmr <= 60 Then
            Return ClasseRilevataRMR.Discreta
        ElseIf rmr <= 80 Then
            Return ClasseRilevataRMR.Buona
        Else
            Return ClasseRilevataRMR.Ottima
        End If
    End Function

    ''' <summary>
    ''' Values outside the enum, such as 0 from an unset field, give INDETERMINATA.
    ''' </summary>
    Public Function TestoClasseRMR(ByVal c As ClasseRilevataRMR) As String
        Select Case c
            Case ClasseRilevataRMR.MoltoScadente : Return "MOLTO SCADENTE"
            Case ClasseRilevataRMR.Scadente : Return "SCADENTE"
            Case ClasseRilevataRMR.Discreta : Return "DISCRETA"
            Case ClasseRilevataRMR.Buona : Return "BUONA"
            Case ClasseRilevataRMR.Ottima : Return "OTTIMA"
            Case Else : Return "INDETERMINATA"
        End Select
    End Function

    ''' <summary>
    ''' Example: P1 Tra50E100 gives 7, P2 Tra75E90 17, P3 Tra0p6E2 15, P4 PocoScabreD 25, P5 Nessuna
    ''' 15, and P6 Favorevole with Pendii -5. The total is 74, class Buona. The result is returned,
    ''' not stored in rmr_calcolato.
    ''' </summary>
    Public Function RMRCalcola() As Integer
        '
        Dim i1 As Integer = RMRCalcolaP1()
        Dim i2 As Integer = RMRCalcolaP2()
        Dim i3 As Integer = RMRCalcolaP3()
        Dim i4 As Integer = RMRCalcolaP4()
        Dim i5 As Integer = RMRCalcolaP5()
        Dim i6 As Integer = RMRCalcolaP6()
        Return i1 + i2 + i3 + i4 + i5 + i6

    End Function

    ''' <summary>
    ''' Ja value for each alteration choice; the values do not rise with member order. NonScelto
    ''' gives 0, which QCalcola uses as a divisor.
    ''' </summary>
    Public Function QCalcolaJa() As Double
        '
        Select Case q_ja_scelto
            Case QSceltaJa.RiempImpNonRamm
                Return 0.75
            Case QSceltaJa.ParetiNonAlt
                Return 1
            Case QSceltaJa.LembiDebAlt
                Return 2
            Case QSceltaJa.PatinaSiltosa
                Return 3
            Case QSceltaJa.PatinaPocaArg
                Return 4
            Case QSceltaJa.ParticelleDiSabbia
                Return 4
            Case QSceltaJa.RiempArgillosiF
                Return 6
            Case QSceltaJa.RiempArgillosiM
                Return 8
            Case QSceltaJa.RiempArgilla
                Return 10
            Case QSceltaJa.ZonaDIRoccia
                Return 9
            Case QSceltaJa.ZonaArgillaSil
                Return 5
            Case QSceltaJa.ZonaArgilla
                Return 15
        End Select
    End Function

    ''' <summary>
    ''' Jn runs from 0.75 for massive rock to 20 for crushed rock. NonScelto gives 0, which QCalcola
    ''' also divides by.
    ''' </summary>
    Public Function QCalcolaJn() As Double
        '
        Select Case q_jn_scelto
            Case QSceltaJn.Massivo
                Return 0.75
            Case QSceltaJn.UnaFam
                Return 2
            Case QSceltaJn.UnaFamR
                Return 3
            Case QSceltaJn.DueFam
                Return 4
            Case QSceltaJn.DueFamR
                Return 6
            Case QSceltaJn.TreFam
                Return 9
            Case QSceltaJn.TreFamR
                Return 12
            Case QSceltaJn.PiuDiTreFam
                Return 15
            Case QSceltaJn.RocciaFrant
                Return 20
        End Select
    End Function

    ''' <summary>
    ''' Jr runs from 4 for discontinuous joints down to 0.5. NonScelto gives 0, which makes Q zero.
    ''' </summary>
    Public Function QCalcolaJr() As Double
        '
        Select Case q_jr_scelto
            Case QSceltaJr.Discont
                Return 4
            Case QSceltaJr.ScabriOnd
                Return 3
            Case QSceltaJr.PianiOnd
                Return 2
            Case QSceltaJr.LevigOnd
                Return 1.5
            Case QSceltaJr.ScabriPiani
                Return 1.5
            Case QSceltaJr.LisciPiani
                Return 1
            Case QSceltaJr.LevigatiPiani
                Return 0.5
            Case QSceltaJr.ZonaConArg
                Return 1
            Case QSceltaJr.RocciaFratt
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' The water factor is at most 1, so it can only lower Q. NonScelto gives 0.
    ''' </summary>
    Public Function QCalcolaJw() As Double
        '
        Select Case q_jw_scelto
            Case QSceltaJw.SenzaA
                Return 1
            Case QSceltaJw.AcquaMediaEDilav
                Return 0.66
            Case QSceltaJw.AcquaNotevole
                Return 0.5
            Case QSceltaJw.AcquaNotevoleEDilav
                Return 0.33
            Case QSceltaJw.AcEccezzInPiu
                Return 0.15
            Case QSceltaJw.AcEccInMeno
                Return 0.075
        End Select
    End Function

    ''' <summary>
    ''' SRF runs from 10 down to 1. NonScelto gives 0, which QCalcola uses as a divisor.
    ''' </summary>
    Public Function QCalcolaSRF() As Double
        '
        Select Case q_srf_scelto
            Case QSceltaSRF.RocciaScioltConArg
                Return 10
            Case QSceltaSRF.RocciaSciolt
                Return 5
            Case QSceltaSRF.BassaCop
                Return 2.5
            Case QSceltaSRF.RocciaFratt
                Return 1
        End Select
    End Function

    Public Enum ClasseRilevataQ
        EccezzionalmenteScadente = 1
        EstremamenteScadente = 2
        MoltoScadente = 3
        Scadente = 4
        Discreta = 5
        Buona = 6
        MoltoBuona = 7
        EstremamenteBuona = 8
        EccezzionalmenteBuona = 9
    End Enum

    ''' <summary>
    ''' The upper bounds run 0.01, 0.1, 1, 4, 10, 40, 100, 400.
    ''' </summary>
    Public Function QClasse(ByVal q As Double) As ClasseRilevataQ
        ' A zero or negative Q is EccezzionalmenteScadente. A NaN Q fails every comparison and
        ' falls through to EccezzionalmenteBuona.
        If q <= 0.01 Then
            Return ClasseRilevataQ.EccezzionalmenteScadente
        ElseIf q <= 0.1 Then
            Return ClasseRilevataQ.EstremamenteScadente
        ElseIf q <= 1 Then
            Return ClasseRilevataQ.MoltoScadente
        ElseIf q <= 4 Then
            Return ClasseRilevataQ.Scadente
        ElseIf q <= 10 Then
            Return ClasseRilevataQ.Discreta
        ElseIf q <= 40 Then
            Return ClasseRilevataQ.Buona
        ElseIf q <= 100 Then
            Return ClasseRilevataQ.MoltoBuona
        ElseIf q <= 400 Then
            Return ClasseRilevataQ.EstremamenteBuona
        Else
            Return ClasseRilevataQ.EccezzionalmenteBuona
        End If
    End Function

    Public Function TestoClasseQ(ByVal d As ClasseRilevataQ) As String
        Select Case d
            Case ClasseRilevataQ.EccezzionalmenteScadente : Return "ECCEZIONALMENTE SCADENTE"
            Case ClasseRilevataQ.EstremamenteScadente : Return "ESTREMAMENTE SCADENTE"
            Case ClasseRilevataQ.MoltoScadente : Return "MOLTO SCADENTE"
            Case ClasseRilevataQ.Scadente : Return "SCADENTE"
            Case ClasseRilevataQ.Discreta : Return "DISCRETA"
            Case ClasseRilevataQ.Buona : Return "BUONA"
            Case ClasseRilevataQ.MoltoBuona : Return "MOLTO BUONA"
            Case ClasseRilevataQ.EstremamenteBuona : Return "ESTREMAMENTE BUONA"
            Case ClasseRilevataQ.EccezzionalmenteBuona : Return "ECCEZIONALMENTE BUONA"
            Case Else : Return "INDETERMINATA"
        End Select
    End Function

    Public Enum QqualitàRQD
        Eccellente = 1
        Buona = 2
        Discreta = 3
        Scadente = 4
        MoltoScadente = 5
    End Enum

    ''' <summary>
    ''' The lower limits are exclusive: 90 is Buona and 91 is Eccellente. The parameter hides the
    ''' module field q_rqd, so only the argument is read.
    ''' </summary>
    Public Function RQDqualità(ByVal q_rqd As Integer) As QqualitàRQD
        If q_rqd > 90 Then
            Return QqualitàRQD.Eccellente
        ElseIf q_rqd > 75 Then
            Return QqualitàRQD.Buona
        ElseIf q_rqd > 50 Then
            Return QqualitàRQD.Discreta
        ElseIf q_rqd > 25 Then
            Return QqualitàRQD.Scadente
        Else
            Return QqualitàRQD.MoltoScadente
        End If
    End Function

    Public Function TestoQualitàRQD(ByVal c As QqualitàRQD) As String
        Select Case c
            Case QqualitàRQD.Eccellente : Return "Eccellente"
            Case QqualitàRQD.Buona : Return "Buona"
            Case QqualitàRQD.Discreta : Return "Discreta"
            Case QqualitàRQD.Scadente : Return "Scadente"
            Case QqualitàRQD.MoltoScadente : Return "Molto Scadente"
            Case Else : Return "INDETERMINATO"
        End Select
    End Function

    ''' <summary>
    ''' Q = RQD/Jn · Jr/Ja · Jw/SRF. Example: RQD 80, Jn 4, Jr 2, Ja 1, Jw 1, SRF 1 gives 40.
    ''' </summary>
    Public Function QCalcola() As Double
        '
        Dim ia As Double = QCalcolaJa()
        Dim ijn As Double = QCalcolaJn()
        Dim ir As Double = QCalcolaJr()
        Dim iw As Double = QCalcolaJw()
        Dim isrf As Double = QCalcolaSRF()
        ' A factor left at NonScelto returns 0. A zero Jn, Ja or SRF makes the quotient infinite
        ' or NaN.
        Return q_rqd / ijn * (ir / ia) * (iw / isrf)
    End Function

    ''' <summary>
    ''' Same strength table as RMRCalcolaP1, read from gsi_p1_scelto. Unset gives 0.
    ''' </summary>
    Public Function GSICalcolaP1() As Integer
        '
        Select Case gsi_p1_scelto
            Case GSISceltaP1.MaggioreDi250
                Return 15
            Case GSISceltaP1.Tra100E250
                Return 12
            Case GSISceltaP1.Tra50E100
                Return 7
            Case GSISceltaP1.Tra25E50
                Return 4
            Case GSISceltaP1.Tra5E25
                Return 2
            Case GSISceltaP1.Tra1E5
                Return 1
            Case GSISceltaP1.MinoreDi1
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Same RQD table as RMRCalcolaP2, read from gsi_p2_scelto.
    ''' </summary>
    Public Function GSICalcolaP2() As Integer
        '
        Select Case gsi_p2_scelto
            Case GSISceltaP2.Tra90E100
                Return 20
            Case GSISceltaP2.Tra75E90
                Return 17
            Case GSISceltaP2.Tra50E75
                Return 13
            Case GSISceltaP2.Tra25E50
                Return 8
            Case GSISceltaP2.MinoreDi25
                Return 3
        End Select
    End Function

    ''' <summary>
    ''' Same spacing table as RMRCalcolaP3, read from gsi_p3_scelto.
    ''' </summary>
    Public Function GSICalcolaP3() As Integer
        '
        Select Case gsi_p3_scelto
            Case GSISceltaP3.MaggioreDi2
                Return 20
            Case GSISceltaP3.Tra0p6E2
                Return 15
            Case GSISceltaP3.Tra0p2E0p6
                Return 10
            Case GSISceltaP3.Tra60E200
                Return 8
            Case GSISceltaP3.MinoreDi60
                Return 5
        End Select
    End Function

    ''' <summary>
    ''' Same joint condition table as RMRCalcolaP4, read from gsi_p4_scelto.
    ''' </summary>
    Public Function GSICalcolaP4() As Integer
        '
        Select Case gsi_p4_scelto
            Case GSISceltaP4.MoltoScabre
                Return 30
            Case GSISceltaP4.PocoScabreD
                Return 25
            Case GSISceltaP4.PocoScabreS
                Return 20
            Case GSISceltaP4.Lisce
                Return 10
            Case GSISceltaP4.RiempS
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Same orientation table as RMRCalcolaP6. If either GSI choice is NonScelto, the function
    ''' returns 0.
    ''' </summary>
    Public Function GSICalcolaP6() As Integer
        '
        Select Case gsi_p6i_scelto
            Case GSISceltaP6tipoInclinazione.MoltoFavorevole
                Select Case gsi_p6o_scelto
                    Case GSISceltaP6tipoOpera.Gallerie : Return 0
                    Case GSISceltaP6tipoOpera.Fondazioni : Return 0
                    Case GSISceltaP6tipoOpera.Pendii : Return 0
                End Select
            Case GSISceltaP6tipoInclinazione.Favorevole
                Select Case gsi_p6o_scelto
                    Case GSISceltaP6tipoOpera.Gallerie : Return -2
                    Case GSISceltaP6tipoOpera.Fondazioni : Return -2
                    Case GSISceltaP6tipoOpera.Pendii : Return -5
                End Select
            Case GSISceltaP6tipoInclinazione.Mediocre
                Select Case gsi_p6o_scelto
                    Case GSISceltaP6tipoOpera.Gallerie : Return -5
                    Case GSISceltaP6tipoOpera.Fondazioni : Return -7
                    Case GSISceltaP6tipoOpera.Pendii : Return -25
                End Select
            Case GSISceltaP6tipoInclinazione.Sfavorevole
                Select Case gsi_p6o_scelto
                    Case GSISceltaP6tipoOpera.Gallerie : Return -10
                    Case GSISceltaP6tipoOpera.Fondazioni : Return -15
                    Case GSISceltaP6tipoOpera.Pendii : Return -50
                End Select
            Case GSISceltaP6tipoInclinazione.MoltoSfavorevole
                Select Case gsi_p6o_scelto
                    Case GSISceltaP6tipoOpera.Gallerie : Return -12
                    Case GSISceltaP6tipoOpera.Fondazioni : Return -25
                    Case GSISceltaP6tipoOpera.Pendii : Return -60
                End Select
        End Select
    End Function

    Public Enum ClasseRilevataGSI
        MoltoScadente = 1
        Scadente = 2
        Discreta = 3
        Buona = 4
        Ottima = 5
    End Enum

    ''' <summary>
    ''' Same 20-point bands as RMRClasse, with inclusive upper limits.
    ''' </summary>
    Public Function GSIClasse(ByVal gsi As Integer) As ClasseRilevataGSI
        If gsi <= 20 Then
            Return ClasseRilevataGSI.MoltoScadente
        ElseIf gsi <= 40 Then
            Return ClasseRilevataGSI.Scadente
        ElseIf gsi <= 60 Then
            Return ClasseRilevataGSI.Discreta
        ElseIf gsi <= 80 Then
            Return ClasseRilevataGSI.Buona
        Else
            Return ClasseRilevataGSI.Ottima
        End If
    End Function

    Public Function TestoClasseGSI(ByVal e As ClasseRilevataGSI) As String
        Select Case e
            Case ClasseRilevataGSI.MoltoScadente : Return "MOLTO SCADENTE"
            Case ClasseRilevataGSI.Scadente : Return "SCADENTE"
            Case ClasseRilevataGSI.Discreta : Return "DISCRETA"
            Case ClasseRilevataGSI.Buona : Return "BUONA"
            Case ClasseRilevataGSI.Ottima : Return "OTTIMA"
            Case Else : Return "INDETERMINATO"
        End Select
    End Function

    ''' <summary>
    ''' Adds a fixed 15 and subtracts 5 where RMR has its water rating, so the constant part is +10.
    ''' Example: 7 + 17 + 15 + 25 + 15 − 5 (Favorevole, Pendii) − 5 = 69, class Buona.
    ''' </summary>
    Public Function GSICalcola() As Integer
        '
        Dim i1 As Integer = GSICalcolaP1()
        Dim i2 As Integer = GSICalcolaP2()
        Dim i3 As Integer = GSICalcolaP3()
        Dim i4 As Integer = GSICalcolaP4()
        Dim i6 As Integer = GSICalcolaP6()
        Return i1 + i2 + i3 + i4 + 15 + i6 - 5
    End Function

    ''' <summary>
    ''' RQD = 115 − 3.3·Jv, clamped to 0–100, then CInt rounds half to even. Jv 10 gives 82, Jv 5
    ''' gives 98.5, which becomes 98, Jv 0 gives 100, and any Jv above about 34.8 gives 0.
    ''' </summary>
    Public Function RQDCalcolaDaJv(ByVal jv As Double) As Integer
        '
        Return CInt(Math.Max(Math.Min(115 - (3.3 * jv), 100), 0))
    End Function

    ''' <summary>
    ''' RQD = 100·e^(−0.1/Sm)·(0.1/Sm + 1). Example: Sm 0.1 gives 100·e^−1·2 ≈ 73.6, which becomes
    ''' 74; larger spacing approaches 100. Sm 0 makes the product NaN, and CInt then throws.
    ''' </summary>
    Public Function RQDCalcolaDaSm(ByVal Sm As Double) As Integer
        '
        RQDCalcolaDaSm = CInt(100 * Math.Exp(-0.1 / Sm) * (0.1 / Sm + 1))
    End Function

    ''' <summary>
    ''' The RMR path takes precedence over the Q path, and -1 is returned when neither flag is set.
    ''' RMR 60 gives CInt(58.6) = 59, and Q 10 gives CInt(59.3) = 59. A Q of zero or below makes the
    ''' logarithm non-finite, and CInt throws.
    ''' </summary>
    Public Function RSRCalcola(ByVal rmr As Boolean, ByVal q As Boolean) As Integer
        '
        Dim r As Integer = -1

        If rmr Then
            r = CInt(0.77 * rmr_calcolato + 12.4)
        ElseIf q Then
            r = CInt(13.3 * Math.Log10(q_calcolato) + 46)
        End If

        Return r

    End Function

    ''' <summary>
    ''' Computes the SMR factors: F1 from the dip-direction difference of joint and face, F2 from
    ''' the joint dip, and F3 from joint dip minus slope dip. Each is written only when its flag is
    ''' set, so an unrequested ByRef output keeps the caller's value.
    ''' </summary>
    Public Sub CalcolaF(ByVal f1_ok As Boolean, ByVal f2_ok As Boolean, ByVal f3_ok As Boolean, _
                        ByVal immGiunto As Double, ByVal immFronte As Double, _
                        ByVal inclGiunto As Double, ByVal inclVers As Double, _
                        ByRef F1 As Double, ByRef F2 As Double, ByRef F3 As Integer)
        Dim incgeb As Double

        If f1_ok Then

            ' The difference is wrapped at 360°, so dip directions of 355° and 5° count as 10° apart.
            Dim diffAlfaBeta As Double = Math.Abs(immGiunto - immFronte)
            If diffAlfaBeta > 180.0 Then diffAlfaBeta = 360.0 - diffAlfaBeta

            ' When the directions are more than 30° apart, F1 takes its floor of 0.15. At exactly
            ' 30° the formula gives (1 − 0.5)² = 0.25.
            If diffAlfaBeta > 30.0 Then

                F1 = 0.15

            Else

                diffAlfaBeta = diffAlfaBeta * (Math.PI / 180)

                ' Example: directions 10° apart give (1 − 0.1736)² = 0.683, rounded to 0.68. The
                ' next two lines keep F1 between 0.15 and 1.
                F1 = Math.Round((1 - Math.Sin(diffAlfaBeta)) ^ 2, 2)

                F1 = Math.Min(F1, 1)

                F1 = Math.Max(F1, 0.15)

            End If

        End If

        If f2_ok Then

            ' F2 = tan² of the joint dip, capped at 1 and floored at 0.15. Example: 30° gives
            ' 0.33, 45° and steeper give 1, and 20° gives 0.13, raised to 0.15.
            F2 = Math.Round(Math.Min(1, Math.Tan(inclGiunto * Math.PI / 180) ^ 2), 2)

            F2 = Math.Min(F2, 1)
            F2 = Math.Max(F2, 0.15)

        End If

        If f3_ok Then

            ' Bands of the difference: above 10 gives 0, (0, 10] gives −5, exactly 0 gives −25,
            ' [−10, 0) gives −50, and below −10 gives −60. Example: a 40° joint on a 35° slope
            ' gives 5, so F3 is −5. The −25 band needs an exact equality of the two doubles.
            incgeb = inclGiunto - inclVers

            If incgeb > 10 Then
                F3 = 0
                roma_F3_txt = "Molto favorevole (inclinazione giunti > 10°)"
            ElseIf incgeb <= 10 And incgeb > 0 Then
                F3 = -5
                roma_F3_txt = "Favorevole (inclinazione giunti 10° ~ 0°)"
            ElseIf incgeb = 0 Then
                F3 = -25
                roma_F3_txt = "Discreto (inclinazione giunti  0°)"
            ElseIf incgeb < 0 And incgeb >= -10 Then
                F3 = -50
                roma_F3_txt = "Sfavorevole (inclinazione giunti  0° ~ -10°)"
            ElseIf incgeb < -10 Then
                F3 = -60
                roma_F3_txt = "Molto sfavorevole (inclinazione giunti < -10°)"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Example: P1 to P5 summing to 70, with F1 0.68, F2 0.33, F3 −50 and F4 0, gives 70 − 11.22 =
    ''' 58.78, stored as 59. P6 is not included; the F terms take its place.
    ''' </summary>
    Public Function CalcolaSMR() As Integer
        '
        Dim x As Double

        '   calcolo RMR + fattori di correzione

        x = RMRCalcolaP1() + RMRCalcolaP2() + RMRCalcolaP3() + RMRCalcolaP4() + RMRCalcolaP5() _
            + roma_F1_valore * roma_F2_valore * roma_F3_valore + roma_F4_valore
        '
        roma_calcolato = CInt(x)
        Return roma_calcolato

    End Function

    ''' <summary>
    ''' fs = sin(beta)/sin(xsi/2) · tan(phi)/tan(psi), with all angles in degrees. Example: beta 60,
    ''' xsi 90, phi 30, psi 40 gives 1.2247 · 0.6881 ≈ 0.843. The value is also stored in
    ''' stc_fs_sempl.
    ''' </summary>
    Public Function FsCuneoSemplificato(ByVal beta As Double, ByVal phi As Double, ByVal xsi As Double, ByVal psi As Double) As Double
        '
        Dim fs As Double
        fs = Math.Sin(beta * Math.PI / 180) / Math.Sin(xsi * Math.PI / 180 / 2) * (Math.Tan(phi * Math.PI / 180) / Math.Tan(psi * Math.PI / 180))

        stc_fs_sempl = fs
        Return fs

    End Function

    'AC [m] lunghezza lato AC triangolo superiore
    'TC [m] lunghezza lato TC triangolo inferiore
    Public Sub FsCuneoCompleto(ByVal AC As Double, ByVal TC As Double)

        '---giaciture in radianti
        Dim jfr_dp As Double = stc_jfr_dipdir * Math.PI / 180
        ' All attitudes arrive in degrees from stc_ fields and are converted here. The method
        ' derives the intersection lines of the joint, face, slope and crack planes, stores the
        ' J1–J2 line as stc_int_dip and stc_int_dipdir, and takes the case factors from EquilCuneo
        ' acting on stc_bcn_bloc(1 to 6).
        Dim jfr_di As Double = stc_jfr_dip * Math.PI / 180
        Dim j1_dp As Double = stc_j1_dipdir * Math.PI / 180
        Dim j1_di As Double = stc_j1_dip * Math.PI / 180
        Dim j2_dp As Double = stc_j2_dipdir * Math.PI / 180
        Dim j2_di As Double = stc_j2_dip * Math.PI / 180
        Dim js_dp As Double = stc_js_dipdir * Math.PI / 180
        Dim js_di As Double = stc_js_dip * Math.PI / 180
        Dim jtr_dp As Double = stc_jtr_dipdir * Math.PI / 180
        Dim jtr_di As Double = stc_jtr_dip * Math.PI / 180

        '---parametri di resistenza ridotti dai coefficienti parziali
        Dim coe_1 As Double = stc_j1_coe / st3d_coeff_c
        ' Friction is reduced through its tangent, not its angle: 30° with coeff_phi 1.25 becomes
        ' atan(0.5774/1.25), about 24.8°, rather than 24°.
        Dim phi_1 As Double = Math.Atan(Math.Tan(stc_j1_phi * Math.PI / 180) / st3d_coeff_phi)
        Dim coe_2 As Double = stc_j2_coe / st3d_coeff_c
        Dim phi_2 As Double = Math.Atan(Math.Tan(stc_j2_phi * Math.PI / 180) / st3d_coeff_phi)

        Dim gr As Double = stc_gr * st3d_coeff_gamma
        Dim gw As Double = stc_gw * st3d_coeff_gammaW

        ' For the closed-form terms below, unit weights are scaled by 10000, lengths AC and TC are
        ' divided by 100, and cohesions are multiplied by 100.
        gr *= 10000
        gw *= 10000
        AC /= 100
        TC /= 100
        coe_1 *= 100
        coe_2 *= 100

        '---linee di intersezione tra i piani
        Dim alfa_1, alfa_2, alfa_3, alfa_4, alfa_5, alfa_6, alfa_7, alfa_8, alfa_9 As Double
        Dim beta_1, beta_2, beta_3, beta_4, beta_5, beta_6, beta_7, beta_8, beta_9 As Double

        ' alfa and beta are the differences of tan(dip)·cos(dipdir) and tan(dip)·sin(dipdir) for
        ' each pair of planes, and their ratio gives the trend of that pair's intersection line.
        ' Pairs: 1 J1-face, 2 J2-face, 3 J1-slope, 4 J2-slope, 5 J1-J2, 6 face-slope, 7 J1-crack,
        ' 8 J2-crack, 9 slope-crack.
        alfa_1 = Math.Tan(j1_di) * Math.Cos(j1_dp) - Math.Tan(jfr_di) * Math.Cos(jfr_dp)
        alfa_2 = Math.Tan(j2_di) * Math.Cos(j2_dp) - Math.Tan(jfr_di) * Math.Cos(jfr_dp)
        alfa_3 = Math.Tan(j1_di) * Math.Cos(j1_dp) - Math.Tan(js_di) * Math.Cos(js_dp)
        alfa_4 = Math.Tan(j2_di) * Math.Cos(j2_dp) - Math.Tan(js_di) * Math.Cos(js_dp)
        alfa_5 = Math.Tan(j1_di) * Math.Cos(j1_dp) - Math.Tan(j2_di) * Math.Cos(j2_dp)
        alfa_6 = Math.Tan(jfr_di) * Math.Cos(jfr_dp) - Math.Tan(js_di) * Math.Cos(js_dp)
        alfa_7 = Math.Tan(j1_di) * Math.Cos(j1_dp) - Math.Tan(jtr_di) * Math.Cos(jtr_dp)
        alfa_8 = Math.Tan(j2_di) * Math.Cos(j2_dp) - Math.Tan(jtr_di) * Math.Cos(jtr_dp)
        alfa_9 = Math.Tan(js_di) * Math.Cos(js_dp) - Math.Tan(jtr_di) * Math.Cos(jtr_dp)

        beta_1 = Math.Tan(jfr_di) * Math.Sin(jfr_dp) - Math.Tan(j1_di) * Math.Sin(j1_dp)
        beta_2 = Math.Tan(jfr_di) * Math.Sin(jfr_dp) - Math.Tan(j2_di) * Math.Sin(j2_dp)
        beta_3 = Math.Tan(js_di) * Math.Sin(js_dp) - Math.Tan(j1_di) * Math.Sin(j1_dp)
        beta_4 = Math.Tan(js_di) * Math.Sin(js_dp) - Math.Tan(j2_di) * Math.Sin(j2_dp)
        beta_5 = Math.Tan(j2_di) * Math.Sin(j2_dp) - Math.Tan(j1_di) * Math.Sin(j1_dp)
        beta_6 = Math.Tan(js_di) * Math.Sin(js_dp) - Math.Tan(jfr_di) * Math.Sin(jfr_dp)
        beta_7 = Math.Tan(jtr_di) * Math.Sin(jtr_dp) - Math.Tan(j1_di) * Math.Sin(j1_dp)
        beta_8 = Math.Tan(jtr_di) * Math.Sin(jtr_dp) - Math.Tan(j2_di) * Math.Sin(j2_dp)
        beta_9 = Math.Tan(jtr_di) * Math.Sin(jtr_dp) - Math.Tan(js_di) * Math.Sin(js_dp)

        Dim dir_1, dir_2, dir_3, dir_4, dir_5, dir_6, dir_7, dir_8, dir_9 As Double

        ' Atan returns only −90° to 90°, so the block below moves each trend into the correct half
        ' turn.
        dir_1 = Math.Atan(alfa_1 / beta_1)
        dir_2 = Math.Atan(alfa_2 / beta_2)
        dir_3 = Math.Atan(alfa_3 / beta_3)
        dir_4 = Math.Atan(alfa_4 / beta_4)
        dir_5 = Math.Atan(alfa_5 / beta_5)
        dir_6 = Math.Atan(alfa_6 / beta_6)
        dir_7 = Math.Atan(alfa_7 / beta_7)
        dir_8 = Math.Atan(alfa_8 / beta_8)
        dir_9 = Math.Atan(alfa_9 / beta_9)

        ' When the slope and crack terms match exactly, alfa_9 and beta_9 are both 0, and 0/0 is
        ' NaN. The trend is set to 0 so the following formulas still get a number.
        If Double.IsNaN(dir_9) Then dir_9 = 0

        'calcolo il quadrante giusto della direzione

        If Not (Math.Sign(Math.Sin(dir_1)) = Math.Sign(alfa_1)) Or Not (Math.Sign(Math.Cos(dir_1)) = Math.Sign(beta_1)) Then
            dir_1 += Math.PI
        End If

        If Not (Math.Sign(Math.Sin(dir_2)) = Math.Sign(alfa_2)) Or Not (Math.Sign(Math.Cos(dir_2)) = Math.Sign(beta_2)) Then
            dir_2 += Math.PI
        End If

        If Not (Math.Sign(Math.Sin(dir_3)) = Math.Sign(alfa_3)) Or Not (Math.Sign(Math.Cos(dir_3)) = Math.Sign(beta_3)) Then
            dir_3 += Math.PI
        End If

        If Not (Math.Sign(Math.Sin(dir_4)) = Math.Sign(alfa_4)) Or Not (Math.Sign(Math.Cos(dir_4)) = Math.Sign(beta_4)) Then
            dir_4 += Math.PI
        End If

        If Not (Math.Sign(Math.Sin(dir_5)) = Math.Sign(alfa_5)) Or Not (Math.Sign(Math.Cos(dir_5)) = Math.Sign(beta_5)) Then
            dir_5 += Math.PI
        End If

        If Not (Math.Sign(Math.Sin(dir_6)) = Math.Sign(alfa_6)) Or Not (Math.Sign(Math.Cos(dir_6)) = Math.Sign(beta_6)) Then
            dir_6 += Math.PI
        End If

        If Not (Math.Sign(Math.Sin(dir_7)) = Math.Sign(alfa_7)) Or Not (Math.Sign(Math.Cos(dir_7)) = Math.Sign(beta_7)) Then
            dir_7 += Math.PI
        End If

        If Not (Math.Sign(Math.Sin(dir_8)) = Math.Sign(alfa_8)) Or Not (Math.Sign(Math.Cos(dir_8)) = Math.Sign(beta_8)) Then
            dir_8 += Math.PI
        End If

        If Not (Math.Sign(Math.Sin(dir_9)) = Math.Sign(alfa_9)) Or Not (Math.Sign(Math.Cos(dir_9)) = Math.Sign(beta_9)) Then
            dir_9 += Math.PI
        End If

        '---inclinazioni delle linee di intersezione
        Dim psi_1, psi_2, psi_3, psi_4, psi_5, psi_6, psi_7, psi_8, psi_9 As Double

        ' Plunge of each line: atan(tan(dip)·cos(dipdir − trend)) for one plane that contains it.
        ' A negative result means the trend points up-dip.
        psi_1 = Math.Atan(Math.Tan(j1_di) * Math.Cos(j1_dp - dir_1))
        psi_2 = Math.Atan(Math.Tan(j2_di) * Math.Cos(j2_dp - dir_2))
        psi_3 = Math.Atan(Math.Tan(j1_di) * Math.Cos(j1_dp - dir_3))
        psi_4 = Math.Atan(Math.Tan(j2_di) * Math.Cos(j2_dp - dir_4))
        psi_5 = Math.Atan(Math.Tan(j1_di) * Math.Cos(j1_dp - dir_5))
        psi_6 = Math.Atan(Math.Tan(jfr_di) * Math.Cos(jfr_dp - dir_6))
        psi_7 = Math.Atan(Math.Tan(j1_di) * Math.Cos(j1_dp - dir_7))
        psi_8 = Math.Atan(Math.Tan(j2_di) * Math.Cos(j2_dp - dir_8))
        psi_9 = Math.Atan(Math.Tan(js_di) * Math.Cos(js_dp - dir_9))

        '---le linee di intersezione devono immergere verso il basso
        Dim dd_1, dd_2, dd_3, dd_4, dd_5, dd_6, dd_7, dd_8, dd_9 As Double

        ' Lines plunging below −NULLO are reversed so that every line plunges downward. For an
        ' almost flat line, the trend is compared with its plane's dip direction instead: the
        ' difference, shortened by 1° with its sign kept, reverses the trend when it falls in
        ' (90°, 270°].
        Select Case psi_1
            Case Is > NULLO
            Case Is < -NULLO
                dir_1 += Math.PI
            Case Else
                dd_1 = j1_dp - dir_1
                dd_1 = (Math.Abs(dd_1) - Math.PI / 180) * Math.Sign(dd_1)
                If dd_1 > Math.PI / 2 And dd_1 <= 3 * Math.PI / 2 Then
                    dir_1 += Math.PI
                End If
        End Select

        Select Case psi_2
            Case Is > NULLO
            Case Is < -NULLO
                dir_2 += Math.PI
            Case Else
                dd_2 = j2_dp - dir_2
                dd_2 = (Math.Abs(dd_2) - Math.PI / 180) * Math.Sign(dd_2)
                If dd_2 > Math.PI / 2 And dd_2 <= 3 * Math.PI / 2 Then
                    dir_2 += Math.PI
                End If
        End Select

        Select Case psi_3
            Case Is > NULLO
            Case Is < -NULLO
                dir_3 += Math.PI
            Case Else
                dd_3 = j1_dp - dir_3
                dd_3 = (Math.Abs(dd_3) - Math.PI / 180) * Math.Sign(dd_3)
                If dd_3 > Math.PI / 2 And dd_3 <= 3 * Math.PI / 2 Then
                    dir_3 += Math.PI
                End If
        End Select

        Select Case psi_4
            Case Is > NULLO
            Case Is < -NULLO
                dir_4 += Math.PI
            Case Else
                dd_4 = j2_dp - dir_4
                dd_4 = (Math.Abs(dd_4) - Math.PI / 180) * Math.Sign(dd_4)
                If dd_4 > Math.PI / 2 And dd_4 <= 3 * Math.PI / 2 Then
                    dir_4 += Math.PI
                End If
        End Select

        Select Case psi_5
            Case Is > NULLO
            Case Is < -NULLO
                dir_5 += Math.PI
            Case Else
                dd_5 = j1_dp - dir_5
                dd_5 = (Math.Abs(dd_5) - Math.PI / 180) * Math.Sign(dd_5)
                If dd_5 > Math.PI / 2 And dd_5 <= 3 * Math.PI / 2 Then
                    dir_5 += Math.PI
                End If
        End Select

        Select Case psi_6
            Case Is > NULLO
            Case Is < -NULLO
                dir_6 += Math.PI
            Case Else
                dd_6 = jfr_dp - dir_6
                dd_6 = (Math.Abs(dd_6) - Math.PI / 180) * Math.Sign(dd_6)
                If dd_6 > Math.PI / 2 And dd_6 <= 3 * Math.PI / 2 Then
                    dir_6 += Math.PI
                End If
        End Select

        Select Case psi_7
            Case Is > NULLO
            Case Is < -NULLO
                dir_7 += Math.PI
            Case Else
                dd_7 = j1_dp - dir_7
                dd_7 = (Math.Abs(dd_7) - Math.PI / 180) * Math.Sign(dd_7)
                If dd_7 > Math.PI / 2 And dd_7 <= 3 * Math.PI / 2 Then
                    dir_7 += Math.PI
                End If
        End Select

        Select Case psi_8
            Case Is > NULLO
            Case Is < -NULLO
                dir_8 += Math.PI
            Case Else
                dd_8 = j2_dp - dir_8
                dd_8 = (Math.Abs(dd_8) - Math.PI / 180) * Math.Sign(dd_8)
                If dd_8 > Math.PI / 2 And dd_8 <= 3 * Math.PI / 2 Then
                    dir_8 += Math.PI
                End If
        End Select

        Select Case psi_9
            Case Is > NULLO
            Case Is < -NULLO
                dir_9 += Math.PI
            Case Else
                dd_9 = js_dp - dir_9
                dd_9 = (Math.Abs(dd_9) - Math.PI / 180) * Math.Sign(dd_9)
                If dd_9 > Math.PI / 2 And dd_9 <= 3 * Math.PI / 2 Then
                    dir_9 += Math.PI
                End If
        End Select

        ' Plunges are recomputed after the reversals, so that each psi matches its final trend.
        psi_1 = Math.Atan(Math.Tan(j1_di) * Math.Cos(j1_dp - dir_1))
        psi_2 = Math.Atan(Math.Tan(j2_di) * Math.Cos(j2_dp - dir_2))
        psi_3 = Math.Atan(Math.Tan(j1_di) * Math.Cos(j1_dp - dir_3))
        psi_4 = Math.Atan(Math.Tan(j2_di) * Math.Cos(j2_dp - dir_4))
        psi_5 = Math.Atan(Math.Tan(j1_di) * Math.Cos(j1_dp - dir_5))
        psi_6 = Math.Atan(Math.Tan(jfr_di) * Math.Cos(jfr_dp - dir_6))
        psi_7 = Math.Atan(Math.Tan(j1_di) * Math.Cos(j1_dp - dir_7))
        psi_8 = Math.Atan(Math.Tan(j2_di) * Math.Cos(j2_dp - dir_8))
        psi_9 = Math.Atan(Math.Tan(js_di) * Math.Cos(js_dp - dir_9))

        '---angoli tra le linee di intersezione
        Dim theta_13, theta_15, theta_24, theta_25, theta_34, theta_35, theta_37, theta_45, _
            theta_48, theta_49, theta_57, theta_58, theta_79, theta_89 As Double

        ' Angle between two lines, from the dot product of their unit vectors: cos θ = cos ψa cos
        ' ψb cos(αa − αb) + sin ψa sin ψb. Example: two horizontal lines with trends 0° and 90°
        ' give 90°.
        theta_13 = Math.Acos(Math.Cos(psi_1) * Math.Cos(psi_3) * Math.Cos(dir_1 - dir_3) + Math.Sin(psi_1) * Math.Sin(psi_3))
        theta_15 = Math.Acos(Math.Cos(psi_1) * Math.Cos(psi_5) * Math.Cos(dir_1 - dir_5) + Math.Sin(psi_1) * Math.Sin(psi_5))
        theta_24 = Math.Acos(Math.Cos(psi_2) * Math.Cos(psi_4) * Math.Cos(dir_2 - dir_4) + Math.Sin(psi_2) * Math.Sin(psi_4))
        theta_25 = Math.Acos(Math.Cos(psi_2) * Math.Cos(psi_5) * Math.Cos(dir_2 - dir_5) + Math.Sin(psi_2) * Math.Sin(psi_5))
        theta_34 = Math.Acos(Math.Cos(psi_3) * Math.Cos(psi_4) * Math.Cos(dir_3 - dir_4) + Math.Sin(psi_3) * Math.Sin(psi_4))
        theta_35 = Math.Acos(Math.Cos(psi_3) * Math.Cos(psi_5) * Math.Cos(dir_3 - dir_5) + Math.Sin(psi_3) * Math.Sin(psi_5))
        theta_37 = Math.Acos(Math.Cos(psi_3) * Math.Cos(psi_7) * Math.Cos(dir_3 - dir_7) + Math.Sin(psi_3) * Math.Sin(psi_7))
        theta_45 = Math.Acos(Math.Cos(psi_4) * Math.Cos(psi_5) * Math.Cos(dir_4 - dir_5) + Math.Sin(psi_4) * Math.Sin(psi_5))
        theta_48 = Math.Acos(Math.Cos(psi_4) * Math.Cos(psi_8) * Math.Cos(dir_4 - dir_8) + Math.Sin(psi_4) * Math.Sin(psi_8))
        theta_49 = Math.Acos(Math.Cos(psi_4) * Math.Cos(psi_9) * Math.Cos(dir_4 - dir_9) + Math.Sin(psi_4) * Math.Sin(psi_9))
        theta_57 = Math.Acos(Math.Cos(psi_5) * Math.Cos(psi_7) * Math.Cos(dir_5 - dir_7) + Math.Sin(psi_5) * Math.Sin(psi_7))
        theta_58 = Math.Acos(Math.Cos(psi_5) * Math.Cos(psi_8) * Math.Cos(dir_5 - dir_8) + Math.Sin(psi_5) * Math.Sin(psi_8))
        theta_79 = Math.Acos(Math.Cos(psi_7) * Math.Cos(psi_9) * Math.Cos(dir_7 - dir_9) + Math.Sin(psi_7) * Math.Sin(psi_9))
        theta_89 = Math.Acos(Math.Cos(psi_8) * Math.Cos(psi_9) * Math.Cos(dir_8 - dir_9) + Math.Sin(psi_8) * Math.Sin(psi_9))

        '---aree delle facce del cuneo
        Dim area_1, area_1p, area_2, area_2p, area_3, area_3p As Double

        area_1 = 0.5 * (AC * AC * (Math.Sin(theta_13) / Math.Sin(theta_15)) - TC * TC * (Math.Sin(theta_37) / Math.Sin(theta_57))) * Math.Sin(theta_35)

        area_2 = 0.5 * (AC * AC * (Math.Sin(theta_13) ^ 2 * Math.Sin(theta_25) / (Math.Sin(theta_15) ^ 2 * Math.Sin(theta_24))) _
                 - TC * TC * (Math.Sin(theta_37) ^ 2 * Math.Sin(theta_58) / (Math.Sin(theta_57) ^ 2 * Math.Sin(theta_48)))) * Math.Sin(theta_45)

        If Double.IsNaN(area_2) Then area_2 = 0

        area_3 = 0.5 * TC * TC * (Math.Sin(theta_34) * Math.Sin(theta_35) / (Math.Sin(theta_49) * Math.Sin(theta_57))) * Math.Sin(theta_79)

        '---aree calcolate dai vertici del blocco
        Dim poli_1 As G3dPunto() = New G3dPunto() {stc_bcn_bloc(1), stc_bcn_bloc(2), stc_bcn_bloc(3), stc_bcn_bloc(6), stc_bcn_bloc(1)}
        Dim poli_2 As G3dPunto() = New G3dPunto() {stc_bcn_bloc(3), stc_bcn_bloc(4), stc_bcn_bloc(5), stc_bcn_bloc(6), stc_bcn_bloc(3)}
        Dim poli_3 As G3dPunto() = New G3dPunto() {stc_bcn_bloc(2), stc_bcn_bloc(3), stc_bcn_bloc(4), stc_bcn_bloc(2)}

        ' Face areas come from the block corners: polygon 1-2-3-6, polygon 3-4-5-6, and triangle
        ' 2-3-4, each closed by repeating its first corner. The normals are cross products of two
        ' edges from corner 1 and from corner 5, normalised before AreaPoli uses them.
        Dim norm_1 As G3dVettore
        norm_1 = (stc_bcn_bloc(6) - stc_bcn_bloc(1)).ProdVett(stc_bcn_bloc(3) - stc_bcn_bloc(1))
        norm_1.Versore()

        Dim norm_2 As G3dVettore
        norm_2 = (stc_bcn_bloc(6) - stc_bcn_bloc(5)).ProdVett(stc_bcn_bloc(3) - stc_bcn_bloc(5))
        norm_2.Versore()

        ' AreaPoli receives the corner count without the closing repeat. Taking the absolute value
        ' removes the sign that depends on the winding order.
        area_1p = Math.Abs(G3d.AreaPoli(poli_1, poli_1.Length - 1, norm_1)) / 10000
        area_2p = Math.Abs(G3d.AreaPoli(poli_2, poli_2.Length - 1, norm_2)) / 10000
        vtjtr_P.Versore()
        area_3p = Math.Abs(G3d.AreaPoli(poli_3, poli_3.Length - 1, vtjtr_p_p)) / 100
        ' Without a crack, the crack face contributes no area.
        If stc_jtr_presente = 0 Then
            area_3p = 0
        End If

        area_1 = area_1p
        area_2 = area_2p
        area_3 = area_3p

        ' A zero angle is replaced by 0.001 rad so that its sine can serve as a divisor.
        If theta_48 = 0 Then
            theta_48 = 0.001
        End If

        '---peso del cuneo
        Dim vol_k As Double = Math.Sqrt(1 - Math.Cos(theta_34) ^ 2 - Math.Cos(theta_35) ^ 2 - Math.Cos(theta_45) ^ 2 + 2 * Math.Cos(theta_34) * Math.Cos(theta_35) * Math.Cos(theta_45))
        Dim peso As Double
        peso = 1 / 6 * gr * vol_k * (AC * AC * AC * (Math.Sin(theta_13) ^ 2 * Math.Sin(theta_25) / (Math.Sin(theta_15) ^ 2 * Math.Sin(theta_24))) _
               - TC * TC * TC * (Math.Sin(theta_37) ^ 2 * Math.Sin(theta_58) / (Math.Sin(theta_57) ^ 2 * Math.Sin(theta_48))))
        ' The weight comes from the stored block volume times the scaled and factored unit weight.
        peso = stc_volume * gr

        '---pressioni dell'acqua
        Dim pw As Double = gw * (TC * Math.Sin(theta_35) / (2 * Math.Sin(theta_57))) * (Math.Sin(psi_7) + Math.Sin(theta_79) / Math.Sin(theta_89) * Math.Sin(psi_8))
        Dim u_3 As Double = 1 / 3 * pw * area_3
        Dim u_1 As Double = 1 / 3 * pw * area_1
        Dim u_2 As Double = 1 / 3 * pw * area_2

        '---coefficienti (Hoek & Bray)
        Dim m_nanb As Double = Math.Sin(j1_di) * Math.Sin(j2_di) * Math.Cos(j1_dp - j2_dp) + Math.Cos(j1_di) * Math.Cos(j2_di)
        Dim m_nad As Double = -1 * Math.Cos(j1_di)
        Dim m_nbd As Double = -1 * Math.Cos(j2_di)
        Dim m_nav As Double = Math.Sin(j1_di) * Math.Sin(jtr_di) * Math.Cos(j1_dp - jtr_dp) + Math.Cos(j1_di) * Math.Cos(jtr_di)
        Dim m_nbv As Double = Math.Sin(j2_di) * Math.Sin(jtr_di) * Math.Cos(j2_dp - jtr_dp) + Math.Cos(j2_di) * Math.Cos(jtr_di)
        Dim m_5d As Double = Math.Sin(psi_5)
        Dim m_5v As Double = Math.Cos(psi_5) * Math.Sin(jtr_di) * Math.Cos(dir_5 - jtr_dp) - Math.Sin(psi_5) * Math.Cos(jtr_di)

        Dim hb_q As Double = (m_nanb * m_nbd - m_nad) / (1 - m_nanb ^ 2)
        Dim hb_s As Double = (m_nanb * m_nbv - m_nav) / (1 - m_nanb ^ 2)
        Dim hb_r As Double = (m_nanb * m_nad - m_nbd) / (1 - m_nanb ^ 2)
        Dim hb_v As Double = (m_nanb * m_nav - m_nbv) / (1 - m_nanb ^ 2)

        ' The signs are forced: q and r are made non-negative, and s and v non-positive.
        If hb_s > 0 Then
            hb_s *= -1
        End If
        If hb_v > 0 Then
            hb_v *= -1
        End If
        If hb_q < 0 Then
            hb_q *= -1
        End If
        If hb_r < 0 Then
            hb_r *= -1
        End If

        ' Bolt and external force terms are summed with their intensities divided by 100, matching
        ' the scaled units above.
        Dim forze_s As Double = Tiranti_SxT_tot(m_nanb) + Forze_SxT_tot(m_nanb)
        Dim forze_z As Double = Tiranti_ZxT_tot(m_nanb) + Forze_ZxT_tot(m_nanb)
        Dim forze_5 As Double = Tiranti_MT5xT_tot(psi_5, dir_5) + Forze_MT5xT_tot(psi_5, dir_5)

        Dim fs_1, fs_1_su, fs_1_giu, fs_2, fs_2_su, fs_2_giu, fs_3, fs_3_su, fs_3_giu, _
            fs_4, fs_4_su, fs_4_giu, fs_5, fs_5_su, fs_5_giu As Double

        ' Closed-form factors: cohesion times area plus normal force times tan(phi) on each joint,
        ' over the driving component along the J1–J2 line. Case 1 includes joint uplift, case 2
        ' omits the loads, case 3 is dry, and case 4 keeps the crack water and loads.
        fs_1 = (coe_1 * area_1 + coe_2 * area_2 + (hb_q * peso + hb_s * u_3 + forze_s - u_1) * Math.Tan(phi_1) + (hb_r * peso + hb_v * u_3 + forze_z - u_2) * Math.Tan(phi_2)) / (m_5d * peso + m_5v * u_3 + forze_5)
        fs_2 = (coe_1 * area_1 + coe_2 * area_2 + (hb_q * peso + hb_s * u_3) * Math.Tan(phi_1) + (hb_r * peso + hb_v * u_3) * Math.Tan(phi_2)) / (m_5d * peso + m_5v * u_3)
        fs_3 = (coe_1 * area_1 + coe_2 * area_2 + hb_q * peso * Math.Tan(phi_1) + hb_r * peso * Math.Tan(phi_2)) / (m_5d * peso)
        fs_4 = (coe_1 * area_1 + coe_2 * area_2 + (hb_q * peso + hb_s * u_3 + forze_s) * Math.Tan(phi_1) + (hb_r * peso + hb_v * u_3 + forze_z) * Math.Tan(phi_2)) / (m_5d * peso + m_5v * u_3 + forze_5)

        Dim u_1p, u_2p, u_3p, forze_sp, forze_zp As Double
        u_1p = 0
        u_2p = 0
        forze_sp = 0
        forze_zp = 0
        u_3p = 0

        ' Case 5 scales the crack water and the joint water by their percentages only when the
        ' matching switch is on, and adds the loads only with FO.
        If stc_fs_compl_5_ok_AG Then
            u_3p = u_3 * (stc_fs_compl_5_ok_AG_prc / 100)
        End If
        If stc_fs_compl_5_ok_AP Then
            u_1p = u_1 * (stc_fs_compl_5_ok_AP_prc / 100)
            u_2p = u_2 * (stc_fs_compl_5_ok_AP_prc / 100)
        End If
        If stc_fs_compl_5_ok_FO Then
            forze_sp = forze_s
            forze_zp = forze_z
        End If

        fs_5 = (coe_1 * area_1 + coe_2 * area_2 + (hb_q * peso + hb_s * u_3p + forze_sp - u_1p) * Math.Tan(phi_1) + (hb_r * peso + hb_v * u_3p + forze_zp - u_2p) * Math.Tan(phi_2)) / (m_5d * peso + m_5v * u_3p + forze_5)

        '---orientamento dei vertici del blocco
        ' EquilCuneo takes the vertices in either winding and reads J1 on face 1-2-3-6, as poli_1
        ' above; swapping 1↔5 and 2↔4 would put J1's strength on J2's face, so they go in as they are.

        '---caso 1: acqua su tutti i giunti, tiranti e forze esterne
        Dim eq1 As New EquilCuneo
        ' Every EquilCuneo case receives the same six corners, cohesions divided by coeff_c,
        ' friction angles reduced through their tangent and converted back to degrees, and
        ' unscaled unit weights times their partial coefficients. Only the water coefficients and
        ' the loads differ between cases.
        eq1.Vertice1 = stc_bcn_bloc(1)
        eq1.Vertice2 = stc_bcn_bloc(2)
        eq1.Vertice4 = stc_bcn_bloc(4)
        eq1.Vertice5 = stc_bcn_bloc(5)
        eq1.Vertice3 = stc_bcn_bloc(3)
        eq1.Vertice6 = stc_bcn_bloc(6)
        ' Case 1 puts full water pressure on J1/J2 and on the crack.
        eq1.CoefficienteAcquaJ1J2 = 1
        eq1.CoefficienteAcquaJg = 1
        eq1.CoeJ1 = stc_j1_coe / st3d_coeff_c
        eq1.CoeJ2 = stc_j2_coe / st3d_coeff_c
        eq1.FiJ1 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j1_phi * Math.PI / 180) / st3d_coeff_phi)
        eq1.FiJ2 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j2_phi * Math.PI / 180) / st3d_coeff_phi)
        eq1.PesoVolAcqua = stc_gw * st3d_coeff_gammaW
        eq1.PesoVolRoccia = stc_gr * st3d_coeff_gamma
        ' Each bolt and each external force goes in as a vector from ForzaTirante or ForzaForze.
        ' With a zero count the loops add nothing.
        For i As Integer = 0 To stc_tir_num - 1
            eq1.AggiungiTiranteAttivo(ForzaTirante(i))
        Next
        For i As Integer = 0 To stc_foe_num - 1
            eq1.AggiungiForzaEsterna(ForzaForze(i))
        Next
        ' The static run comes first, and its sliding mode is read before the seismic runs reuse
        ' the same object. The type string therefore always describes the static case.
        eq1.SismaKh = 0
        eq1.SismaKv = 0
        eq1.Calcola()
        fs_1 = eq1.RisFattoreSicurezza
        ' Mode codes: N none, C fall, J1 or J2 sliding on one joint, J1J2 sliding on both, S
        ' lifting. Any other result leaves the previous string in place.
        Select Case eq1.RisTipoScivolamento
            Case EquilCuneo.TipoScivolamento.Nessuno
                stc_fs_compl_1_ok_tipo = "N"
            Case EquilCuneo.TipoScivolamento.Caduta
                stc_fs_compl_1_ok_tipo = "C"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1
                stc_fs_compl_1_ok_tipo = "J1"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ2
                stc_fs_compl_1_ok_tipo = "J2"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1J2
                stc_fs_compl_1_ok_tipo = "J1J2"
            Case EquilCuneo.TipoScivolamento.Sollevamento
                stc_fs_compl_1_ok_tipo = "S"
        End Select
        ' Seismic runs: Kh with Kv positive gives the "su" factor, then Kv negated gives the "giu"
        ' factor.
        eq1.SismaKh = SSm1_kh
        eq1.SismaKv = SSm1_kv
        eq1.Calcola()
        fs_1_su = eq1.RisFattoreSicurezza
        eq1.SismaKv = -1 * SSm1_kv
        eq1.Calcola()
        fs_1_giu = eq1.RisFattoreSicurezza

        '---caso 2: acqua solo nel giunto di trazione
        Dim eq2 As New EquilCuneo
        eq2.Vertice1 = stc_bcn_bloc(1)
        eq2.Vertice2 = stc_bcn_bloc(2)
        eq2.Vertice4 = stc_bcn_bloc(4)
        eq2.Vertice5 = stc_bcn_bloc(5)
        eq2.Vertice3 = stc_bcn_bloc(3)
        eq2.Vertice6 = stc_bcn_bloc(6)
        ' Case 2: water only on the crack, with no bolts or external forces.
        eq2.CoefficienteAcquaJ1J2 = 0
        eq2.CoefficienteAcquaJg = 1
        eq2.CoeJ1 = stc_j1_coe / st3d_coeff_c
        eq2.CoeJ2 = stc_j2_coe / st3d_coeff_c
        eq2.FiJ1 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j1_phi * Math.PI / 180) / st3d_coeff_phi)
        eq2.FiJ2 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j2_phi * Math.PI / 180) / st3d_coeff_phi)
        eq2.PesoVolAcqua = stc_gw * st3d_coeff_gammaW
        eq2.PesoVolRoccia = stc_gr * st3d_coeff_gamma
        eq2.SismaKh = 0
        eq2.SismaKv = 0
        eq2.Calcola()
        fs_2 = eq2.RisFattoreSicurezza
        Select Case eq2.RisTipoScivolamento
            Case EquilCuneo.TipoScivolamento.Nessuno
                stc_fs_compl_2_ok_tipo = "N"
            Case EquilCuneo.TipoScivolamento.Caduta
                stc_fs_compl_2_ok_tipo = "C"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1
                stc_fs_compl_2_ok_tipo = "J1"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ2
                stc_fs_compl_2_ok_tipo = "J2"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1J2
                stc_fs_compl_2_ok_tipo = "J1J2"
            Case EquilCuneo.TipoScivolamento.Sollevamento
                stc_fs_compl_2_ok_tipo = "S"
        End Select
        eq2.SismaKh = SSm1_kh
        eq2.SismaKv = SSm1_kv
        eq2.Calcola()
        fs_2_su = eq2.RisFattoreSicurezza
        eq2.SismaKv = -1 * SSm1_kv
        eq2.Calcola()
        fs_2_giu = eq2.RisFattoreSicurezza

        '---caso 3: senza acqua
        Dim eq3 As New EquilCuneo
        eq3.Vertice1 = stc_bcn_bloc(1)
        eq3.Vertice2 = stc_bcn_bloc(2)
        eq3.Vertice4 = stc_bcn_bloc(4)
        eq3.Vertice5 = stc_bcn_bloc(5)
        eq3.Vertice3 = stc_bcn_bloc(3)
        eq3.Vertice6 = stc_bcn_bloc(6)
        ' Case 3: dry, with no bolts or external forces.
        eq3.CoefficienteAcquaJ1J2 = 0
        eq3.CoefficienteAcquaJg = 0
        eq3.CoeJ1 = stc_j1_coe / st3d_coeff_c
        eq3.CoeJ2 = stc_j2_coe / st3d_coeff_c
        eq3.FiJ1 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j1_phi * Math.PI / 180) / st3d_coeff_phi)
        eq3.FiJ2 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j2_phi * Math.PI / 180) / st3d_coeff_phi)
        eq3.PesoVolAcqua = stc_gw * st3d_coeff_gammaW
        eq3.PesoVolRoccia = stc_gr * st3d_coeff_gamma
        eq3.SismaKh = 0
        eq3.SismaKv = 0
        eq3.Calcola()
        fs_3 = eq3.RisFattoreSicurezza
        Select Case eq3.RisTipoScivolamento
            Case EquilCuneo.TipoScivolamento.Nessuno
                stc_fs_compl_3_ok_tipo = "N"
            Case EquilCuneo.TipoScivolamento.Caduta
                stc_fs_compl_3_ok_tipo = "C"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1
                stc_fs_compl_3_ok_tipo = "J1"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ2
                stc_fs_compl_3_ok_tipo = "J2"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1J2
                stc_fs_compl_3_ok_tipo = "J1J2"
            Case EquilCuneo.TipoScivolamento.Sollevamento
                stc_fs_compl_3_ok_tipo = "S"
        End Select
        eq3.SismaKh = SSm1_kh
        eq3.SismaKv = SSm1_kv
        eq3.Calcola()
        fs_3_su = eq3.RisFattoreSicurezza
        eq3.SismaKv = -1 * SSm1_kv
        eq3.Calcola()
        fs_3_giu = eq3.RisFattoreSicurezza

        '---caso 4: acqua nel giunto di trazione, tiranti e forze esterne
        Dim eq4 As New EquilCuneo
        eq4.Vertice1 = stc_bcn_bloc(1)
        eq4.Vertice2 = stc_bcn_bloc(2)
        eq4.Vertice4 = stc_bcn_bloc(4)
        eq4.Vertice5 = stc_bcn_bloc(5)
        eq4.Vertice3 = stc_bcn_bloc(3)
        eq4.Vertice6 = stc_bcn_bloc(6)
        ' Case 4: crack water only, with bolts and external forces.
        eq4.CoefficienteAcquaJ1J2 = 0
        eq4.CoefficienteAcquaJg = 1
        eq4.CoeJ1 = stc_j1_coe / st3d_coeff_c
        eq4.CoeJ2 = stc_j2_coe / st3d_coeff_c
        eq4.FiJ1 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j1_phi * Math.PI / 180) / st3d_coeff_phi)
        eq4.FiJ2 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j2_phi * Math.PI / 180) / st3d_coeff_phi)
        eq4.PesoVolAcqua = stc_gw * st3d_coeff_gammaW
        eq4.PesoVolRoccia = stc_gr * st3d_coeff_gamma
        For i As Integer = 0 To stc_tir_num - 1
            eq4.AggiungiTiranteAttivo(ForzaTirante(i))
        Next
        For i As Integer = 0 To stc_foe_num - 1
            eq4.AggiungiForzaEsterna(ForzaForze(i))
        Next
        eq4.SismaKh = 0
        eq4.SismaKv = 0
        eq4.Calcola()
        fs_4 = eq4.RisFattoreSicurezza
        Select Case eq4.RisTipoScivolamento
            Case EquilCuneo.TipoScivolamento.Nessuno
                stc_fs_compl_4_ok_tipo = "N"
            Case EquilCuneo.TipoScivolamento.Caduta
                stc_fs_compl_4_ok_tipo = "C"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1
                stc_fs_compl_4_ok_tipo = "J1"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ2
                stc_fs_compl_4_ok_tipo = "J2"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1J2
                stc_fs_compl_4_ok_tipo = "J1J2"
            Case EquilCuneo.TipoScivolamento.Sollevamento
                stc_fs_compl_4_ok_tipo = "S"
        End Select
        eq4.SismaKh = SSm1_kh
        eq4.SismaKv = SSm1_kv
        eq4.Calcola()
        fs_4_su = eq4.RisFattoreSicurezza
        eq4.SismaKv = -1 * SSm1_kv
        eq4.Calcola()
        fs_4_giu = eq4.RisFattoreSicurezza

        '---caso 5: personalizzato
        Dim eq5 As New EquilCuneo
        eq5.Vertice1 = stc_bcn_bloc(1)
        eq5.Vertice2 = stc_bcn_bloc(2)
        eq5.Vertice4 = stc_bcn_bloc(4)
        eq5.Vertice5 = stc_bcn_bloc(5)
        eq5.Vertice3 = stc_bcn_bloc(3)
        eq5.Vertice6 = stc_bcn_bloc(6)
        ' Case 5 water coefficients are the chosen percentages as fractions, so 50 percent gives
        ' 0.5. A switched-off term gives 0.
        If stc_fs_compl_5_ok_AP Then
            eq5.CoefficienteAcquaJ1J2 = stc_fs_compl_5_ok_AP_prc / 100
        Else
            eq5.CoefficienteAcquaJ1J2 = 0
        End If
        If stc_fs_compl_5_ok_AG Then
            eq5.CoefficienteAcquaJg = stc_fs_compl_5_ok_AG_prc / 100
        Else
            eq5.CoefficienteAcquaJg = 0
        End If
        eq5.CoeJ1 = stc_j1_coe / st3d_coeff_c
        eq5.CoeJ2 = stc_j2_coe / st3d_coeff_c
        eq5.FiJ1 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j1_phi * Math.PI / 180) / st3d_coeff_phi)
        eq5.FiJ2 = 180 / Math.PI * Math.Atan(Math.Tan(stc_j2_phi * Math.PI / 180) / st3d_coeff_phi)
        eq5.PesoVolAcqua = stc_gw * st3d_coeff_gammaW
        eq5.PesoVolRoccia = stc_gr * st3d_coeff_gamma
        ' Bolts and external forces are added only when FO is set, so with FO off case 5 runs
        ' without loads.
        If stc_fs_compl_5_ok_FO Then
            For i As Integer = 0 To stc_tir_num - 1
                eq5.AggiungiTiranteAttivo(ForzaTirante(i))
            Next
            For i As Integer = 0 To stc_foe_num - 1
                eq5.AggiungiForzaEsterna(ForzaForze(i))
            Next
        End If
        eq5.SismaKh = 0
        eq5.SismaKv = 0
        eq5.Calcola()
        fs_5 = eq5.RisFattoreSicurezza
        Select Case eq5.RisTipoScivolamento
            Case EquilCuneo.TipoScivolamento.Nessuno
                stc_fs_compl_5_ok_tipo = "N"
            Case EquilCuneo.TipoScivolamento.Caduta
                stc_fs_compl_5_ok_tipo = "C"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1
                stc_fs_compl_5_ok_tipo = "J1"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ2
                stc_fs_compl_5_ok_tipo = "J2"
            Case EquilCuneo.TipoScivolamento.ScivolamentoSuJ1J2
                stc_fs_compl_5_ok_tipo = "J1J2"
            Case EquilCuneo.TipoScivolamento.Sollevamento
                stc_fs_compl_5_ok_tipo = "S"
        End Select
        eq5.SismaKh = SSm1_kh
        eq5.SismaKv = SSm1_kv
        eq5.Calcola()
        fs_5_su = eq5.RisFattoreSicurezza
        eq5.SismaKv = -1 * SSm1_kv
        eq5.Calcola()
        fs_5_giu = eq5.RisFattoreSicurezza

        '---risultati
        stc_int_dip = psi_5 * 180 / Math.PI
        stc_int_dipdir = dir_5 * 180 / Math.PI

        ' Stored factors are rounded to three decimals, and the weight is stored divided by 10.
        stc_fs_compl_1 = Math.Round(fs_1, 3)
        stc_fs_compl_2 = Math.Round(fs_2, 3)
        stc_fs_compl_3 = Math.Round(fs_3, 3)
        stc_fs_compl_4 = Math.Round(fs_4, 3)
        stc_fs_compl_5 = Math.Round(fs_5, 3)

        stc_fs_compl_1_ssmSU = Math.Round(fs_1_su, 3)
        stc_fs_compl_2_ssmSU = Math.Round(fs_2_su, 3)
        stc_fs_compl_3_ssmSU = Math.Round(fs_3_su, 3)
        stc_fs_compl_4_ssmSU = Math.Round(fs_4_su, 3)
        stc_fs_compl_5_ssmSU = Math.Round(fs_5_su, 3)

        stc_fs_compl_1_ssmGIU = Math.Round(fs_1_giu, 3)
        stc_fs_compl_2_ssmGIU = Math.Round(fs_2_giu, 3)
        stc_fs_compl_3_ssmGIU = Math.Round(fs_3_giu, 3)
        stc_fs_compl_4_ssmGIU = Math.Round(fs_4_giu, 3)
        stc_fs_compl_5_ssmGIU = Math.Round(fs_5_giu, 3)

        stc_peso = peso / 10

    End Sub

    ''' <summary>
    ''' Bolt force as a G3dVettore: u is the east component cos(dip)·sin(dipdir), v the north
    ''' component cos(dip)·cos(dipdir), w = −sin(dip), pointing down for a positive dip. The
    ''' magnitude is the bolt intensity. Example: dipdir 90°, dip 0° gives (1, 0, 0).
    ''' </summary>
    Public Function ForzaTirante(ByVal ind As Integer) As G3dVettore
        Dim res As New G3dVettore
        res.u = Math.Cos(stc_tir_dip(ind) * Math.PI / 180) * Math.Cos(Math.PI / 2 - stc_tir_dipdir(ind) * Math.PI / 180)
        res.v = Math.Cos(stc_tir_dip(ind) * Math.PI / 180) * Math.Sin(Math.PI / 2 - stc_tir_dipdir(ind) * Math.PI / 180)
        res.w = Math.Sin(-stc_tir_dip(ind) * Math.PI / 180)
        res.Modulo = stc_tir_int(ind)
        Return res
    End Function

    ''' <summary>
    ''' Same direction convention as ForzaTirante, applied to external forces. Dip 90° gives (0, 0,
    ''' −1), pointing straight down, and the magnitude is stc_foe_int.
    ''' </summary>
    Public Function ForzaForze(ByVal ind As Integer) As G3dVettore
        Dim res As New G3dVettore
        res.u = Math.Cos(stc_foe_dip(ind) * Math.PI / 180) * Math.Cos(Math.PI / 2 - stc_foe_dipdir(ind) * Math.PI / 180)
        res.v = Math.Cos(stc_foe_dip(ind) * Math.PI / 180) * Math.Sin(Math.PI / 2 - stc_foe_dipdir(ind) * Math.PI / 180)
        res.w = Math.Sin(-stc_foe_dip(ind) * Math.PI / 180)
        res.Modulo = stc_foe_int(ind)
        Return res
    End Function

    ''' <summary>
    ''' Product of the bolt direction with the J1 normal: cos ψ·sin(dip)·cos(θ − dipdir) − sin
    ''' ψ·cos(dip). Example: a horizontal bolt along the dip direction of a 45° J1 gives 0.707.
    ''' </summary>
    Public Function TiranteMtNa(ByVal ind As Integer) As Double
        Dim j_dp, j_di As Double
        j_dp = stc_j1_dipdir * Math.PI / 180
        j_di = stc_j1_dip * Math.PI / 180
        Dim theta As Double = stc_tir_dipdir(ind) * Math.PI / 180
        Dim psi As Double = stc_tir_dip(ind) * Math.PI / 180

        Return Math.Cos(psi) * Math.Sin(j_di) * Math.Cos(theta - j_dp) - Math.Sin(psi) * Math.Cos(j_di)

    End Function

    ''' <summary>
    ''' Same product as TiranteMtNa, taken against the J2 normal.
    ''' </summary>
    Public Function TiranteMtNb(ByVal ind As Integer) As Double
        Dim j_dp, j_di As Double
        j_dp = stc_j2_dipdir * Math.PI / 180
        j_di = stc_j2_dip * Math.PI / 180
        Dim theta As Double = stc_tir_dipdir(ind) * Math.PI / 180
        Dim psi As Double = stc_tir_dip(ind) * Math.PI / 180

        Return Math.Cos(psi) * Math.Sin(j_di) * Math.Cos(theta - j_dp) - Math.Sin(psi) * Math.Cos(j_di)
    End Function

    ''' <summary>
    ''' Cosine of the angle between the bolt and the line with trend a5 and plunge psi5, both in
    ''' radians; a bolt lying along that line gives 1.
    ''' </summary>
    Public Function TiranteMt5(ByVal ind As Integer, ByVal psi5 As Double, ByVal a5 As Double) As Double
        Dim theta As Double = stc_tir_dipdir(ind) * Math.PI / 180
        Dim psi As Double = stc_tir_dip(ind) * Math.PI / 180
        Return Math.Cos(psi5) * Math.Cos(psi) * Math.Cos(a5 - theta) + Math.Sin(psi5) * Math.Sin(psi)
    End Function

    ''' <summary>
    ''' Combines the two projections with the joint-normal cosine in the same form as hb_s. Parallel
    ''' joints, with mna_nb ±1, divide by zero.
    ''' </summary>
    Public Function TiranteS(ByVal ind As Integer, ByVal mna_nb As Double) As Double
        Dim mtnb As Double = TiranteMtNb(ind)
        Dim mtna As Double = TiranteMtNa(ind)
        Return (mna_nb * mtnb - mtna) / (1 - mna_nb ^ 2)
    End Function

    ''' <summary>
    ''' Same combination in the form of hb_v, with the roles of the two projections swapped.
    ''' </summary>
    Public Function TiranteZ(ByVal ind As Integer, ByVal mna_nb As Double) As Double
        Dim mtnb As Double = TiranteMtNb(ind)
        Dim mtna As Double = TiranteMtNa(ind)
        Return (mna_nb * mtna - mtnb) / (1 - mna_nb ^ 2)
    End Function

    ''' <summary>
    ''' Sum over the bolts of TiranteS times intensity/100. Example: a bolt of intensity 200 counts
    ''' with weight 2.
    ''' </summary>
    Public Function Tiranti_SxT_tot(ByVal mna_nb As Double) As Double
        Dim res As Double = 0.0

        For i As Integer = 0 To stc_tir_num - 1
            res += TiranteS(i, mna_nb) * (stc_tir_int(i) / 100)
        Next

        Return res

    End Function

    ''' <summary>
    ''' Sum over the bolts of TiranteZ times intensity/100.
    ''' </summary>
    Public Function Tiranti_ZxT_tot(ByVal mna_nb As Double) As Double
        Dim res As Double = 0.0

        For i As Integer = 0 To stc_tir_num - 1
            res += TiranteZ(i, mna_nb) * (stc_tir_int(i) / 100)
        Next

        Return res
    End Function

    ''' <summary>
    ''' Sum over the bolts of TiranteMt5 times intensity/100, giving the bolt component along the
    ''' line psi5/a5.
    ''' </summary>
    Public Function Tiranti_MT5xT_tot(ByVal psi5 As Double, ByVal a5 As Double) As Double
        Dim res As Double = 0.0

        For i As Integer = 0 To stc_tir_num - 1
            res += TiranteMt5(i, psi5, a5) * (stc_tir_int(i) / 100)
        Next

        Return res

    End Function

    ''' <summary>
    ''' With psi set to a5 and theta set to 0, the formula reduces to cos(psi5)·1·cos(0) + 0 =
    ''' cos(psi5), whatever a5 is.
    ''' </summary>
    Public Function Th_dir(ByVal psi5 As Double, ByVal a5 As Double) As Double

        Dim psi As Double = a5
        Dim theta As Double = 0.0
        Dim res As Double = Math.Cos(psi5) * Math.Cos(theta) * Math.Cos(a5 - psi) + Math.Sin(psi5) * Math.Sin(theta)

        Return res

    End Function

    ''' <summary>
    ''' Same projection as TiranteMtNa, reading the external force arrays.
    ''' </summary>
    Public Function ForzeMtNa(ByVal ind As Integer) As Double
        Dim j_dp, j_di As Double
        j_dp = stc_j1_dipdir * Math.PI / 180
        j_di = stc_j1_dip * Math.PI / 180
        Dim theta As Double = stc_foe_dipdir(ind) * Math.PI / 180
        Dim psi As Double = stc_foe_dip(ind) * Math.PI / 180

        Return Math.Cos(psi) * Math.Sin(j_di) * Math.Cos(theta - j_dp) - Math.Sin(psi) * Math.Cos(j_di)
    End Function

    ''' <summary>
    ''' Same projection as TiranteMtNb, reading the external force arrays.
    ''' </summary>
    Public Function ForzeMtNb(ByVal ind As Integer) As Double
        Dim j_dp, j_di As Double
        j_dp = stc_j2_dipdir * Math.PI / 180
        j_di = stc_j2_dip * Math.PI / 180
        Dim theta As Double = stc_foe_dipdir(ind) * Math.PI / 180
        Dim psi As Double = stc_foe_dip(ind) * Math.PI / 180
        Return Math.Cos(psi) * Math.Sin(j_di) * Math.Cos(theta - j_dp) - Math.Sin(psi) * Math.Cos(j_di)
    End Function

    ''' <summary>
    ''' Same cosine as TiranteMt5, for an external force.
    ''' </summary>
    Public Function ForzeMt5(ByVal ind As Integer, ByVal psi5 As Double, ByVal a5 As Double) As Double
        Dim theta As Double = stc_foe_dipdir(ind) * Math.PI / 180
        Dim psi As Double = stc_foe_dip(ind) * Math.PI / 180
        Return Math.Cos(psi5) * Math.Cos(psi) * Math.Cos(a5 - theta) + Math.Sin(psi5) * Math.Sin(psi)
    End Function

    ''' <summary>
    ''' Same combination as TiranteS, for an external force.
    ''' </summary>
    Public Function ForzeS(ByVal ind As Integer, ByVal mna_nb As Double) As Double
        Dim mtnb As Double = ForzeMtNb(ind)
        Dim mtna As Double = ForzeMtNa(ind)
        Return (mna_nb * mtnb - mtna) / (1 - mna_nb ^ 2)
    End Function

    Public Function ForzeZ(ByVal ind As Integer, ByVal mna_nb As Double) As Double
        Dim mtnb As Double = ForzeMtNb(ind)
        Dim mtna As Double = ForzeMtNa(ind)
        Return (mna_nb * mtna - mtnb) / (1 - mna_nb ^ 2)
    End Function

    ''' <summary>
    ''' Sum over the external forces of ForzeS times intensity/100.
    ''' </summary>
    Public Function Forze_SxT_tot(ByVal mna_nb As Double) As Double
        Dim res As Double = 0.0

        For i As Integer = 0 To stc_foe_num - 1
            res += ForzeS(i, mna_nb) * (stc_foe_int(i) / 100)
        Next

        Return res

    End Function

    Public Function Forze_ZxT_tot(ByVal mna_nb As Double) As Double
        Dim res As Double = 0.0

        For i As Integer = 0 To stc_foe_num - 1
            res += ForzeZ(i, mna_nb) * (stc_foe_int(i) / 100)
        Next

        Return res
    End Function

    Public Function Forze_MT5xT_tot(ByVal psi5 As Double, ByVal a5 As Double) As Double
        Dim res As Double = 0.0

        For i As Integer = 0 To stc_foe_num - 1
            res += ForzeMt5(i, psi5, a5) * (stc_foe_int(i) / 100)
        Next

        Return res

    End Function

    ''' <summary>
    ''' Loads a sample wedge: J1 45/105, J2 70/235, face 65/185, slope 12/195 and a crack 70/165.
    ''' Cohesions are 0.2 and 0.5, friction angles 20° and 30°, and there are no bolts or forces.
    ''' </summary>
    Public Sub GeneraDatiEsempio_Cuneo3D()

        stc_metodo = 0                  'metodo (Hoek & Bray (0) / Baczynski (1))

        stc_phi = 30.0                  'angolo di attrito (unica per i giunti)

        stc_j1_dip = 45                 'giacitura del giunto j1
        stc_j1_dipdir = 105.0
        stc_j2_dip = 70                 'giacitura del giunto j2
        stc_j2_dipdir = 235.0
        stc_jfr_dip = 65                'giacitura del fronte
        stc_jfr_dipdir = 185.0
        stc_js_dip = 12                 'giacitura della superficie
        stc_js_dipdir = 195.0
        stc_jtr_presente = 1
        stc_jtr_dip = 70
        stc_jtr_dipdir = 165.0

        stc_D = 1200
        stc_H = 3300                    'altezza del fronte

        '---dati calcolati
        stc_fs_sempl = 0.0        'coefficiente di sicurezza calcolato con FsCuneoSemplificato

        '--- angoli di attrito dei giunti 1 e 2
        stc_j1_phi = 20
        stc_j2_phi = 30
        '
        '--- coesione dei giunti 1 e 2
        stc_j1_coe = 0.2
        stc_j2_coe = 0.5

        stc_gr = 0.0026
        stc_gw = 0.00098


        stc_fs_compl_1_ok = True
        stc_fs_compl_2_ok = True
        stc_fs_compl_3_ok = True
        stc_fs_compl_4_ok = True
        stc_fs_compl_5_ok = False

        stc_foe_num = 0
        stc_tir_num = 0
    End Sub

    ''' <summary>
    ''' Removes entry ind by moving each later entry down one slot, then decrementing the count. ind
    ''' must lie in 0 to count−1. Example: with 3 bolts, deleting 0 copies 1 to 0 and 2 to 1 and
    ''' leaves 2 in use. The vacated last slot keeps its old values.
    ''' </summary>
    Public Sub EliminaTir(ByVal ind As Integer)

        ' With no entries there is nothing to remove, and the count must not go below zero.
        If stc_tir_num = 0 Then
            Exit Sub
        End If

        For i As Integer = ind To stc_tir_num - 2
            stc_tir_dip(i) = stc_tir_dip(i + 1)
            stc_tir_dipdir(i) = stc_tir_dipdir(i + 1)
            stc_tir_int(i) = stc_tir_int(i + 1)
            stc_tir_res(i) = stc_tir_res(i + 1)
            stc_tir_aop(i) = stc_tir_aop(i + 1)
            stc_tir_x(i) = stc_tir_x(i + 1)
            stc_tir_y(i) = stc_tir_y(i + 1)
            stc_tir_dentro(i) = stc_tir_dentro(i + 1)
        Next

        stc_tir_num -= 1

    End Sub

    ''' <summary>
    ''' Same removal as EliminaTir, applied to the external force arrays.
    ''' </summary>
    Public Sub EliminaFoe(ByVal ind As Integer)

        If stc_foe_num = 0 Then
            Exit Sub
        End If

        For i As Integer = ind To stc_foe_num - 2
            stc_foe_dip(i) = stc_foe_dip(i + 1)
            stc_foe_dipdir(i) = stc_foe_dipdir(i + 1)
            stc_foe_int(i) = stc_foe_int(i + 1)
            stc_foe_x(i) = stc_foe_x(i + 1)
            stc_foe_y(i) = stc_foe_y(i + 1)
            stc_foe_dentro(i) = stc_foe_dentro(i + 1)
        Next

        stc_foe_num -= 1

    End Sub

    ''' <summary>
    ''' Piecewise-linear rating of strength, from 1 at zero up to 15 at 240 and above. Example:
    ''' sigma 100 falls in the band below 140: 0.06486·100 + 2.919 = 9.41, stored as 9.4.
    ''' </summary>
    Public Function RMR89_CalcolaP1(ByVal sigmaC As Double, Optional ByVal Xgrafico As Boolean = False) As Double
        Dim p1 As Double = 0.0

        Select Case sigmaC
            Case Is < 44.5
                p1 = 0.0898876404494382 * sigmaC + 1
            Case Is < 93.75
                p1 = 0.08121827411167512 * sigmaC + 1.368
            Case Is < 140.0
                p1 = 0.06486486486486487 * sigmaC + 2.919
            Case Is < 180.0
                p1 = 0.0375 * sigmaC + 6.75
            Case Is < 240
                p1 = 0.025 * sigmaC + 9
            Case Else
                p1 = 15
        End Select

        ' With Xgrafico True the function only returns the curve value and leaves the stored
        ' rating, input and flag untouched.
        If Not Xgrafico Then
            rmr89_p1_calc = True
            rmr89_p1_val = Math.Round(p1, 1)
            rmr89_p1_sigma = sigmaC
        End If

        Return p1

    End Function

    ''' <summary>
    ''' Piecewise-linear RQD rating. RQD 0 gives 3, RQD 100 gives 21.368 − 1.367 = 20.0, and RQD 50
    ''' gives 9.309 + 0.739 = 10.05, stored as 10.0.
    ''' </summary>
    Public Function RMR89_CalcolaP2(ByVal RQD As Double, Optional ByVal Xgrafico As Boolean = False) As Double
        Dim res As Double = 0.0

        Select Case RQD
            Case Is < 26.5
                res = 0.11278195488721804 * RQD + 3
            Case Is < 39.0
                res = 0.16129032258064516 * RQD + 1.71
            Case Is < 76.6
                res = 0.18617021276595744 * RQD + 0.739
            Case Else
                res = 0.2136752136752137 * RQD - 1.367
        End Select

        If Not Xgrafico Then
            rmr89_p2_calc = True
            rmr89_p2_val = Math.Round(res, 1)
            rmr89_p2_rqd = RQD
        End If

        Return res

    End Function

    ''' <summary>
    ''' Piecewise-linear spacing rating from 5 at zero up to 20 at 2 and above. Example: spacing 1
    ''' gives 6.07 + 8.288 = 14.36, stored as 14.4.
    ''' </summary>
    Public Function RMR89_CalcolaP3(ByVal spaz As Double, Optional ByVal Xgrafico As Boolean = False) As Double
        Dim res As Double = 0.0

        Select Case spaz
            Case Is < 0.2
                res = 15 * spaz + 5
            Case Is < 0.4
                res = 10 * spaz + 6
            Case Is < 0.66
                res = 7.752 * spaz + 6.9
            Case Is < 0.94
                res = 7.067 * spaz + 7.35
            Case Is < 1.6
                res = 6.07 * spaz + 8.288
            Case Is < 2.0
                res = 5 * spaz + 10
            Case Else
                res = 20
        End Select

        If Not Xgrafico Then
            rmr89_p3_calc = True
            rmr89_p3_val = Math.Round(res, 1)
            rmr89_p3_spaz = spaz
        End If

        Return res

    End Function

    ''' <summary>
    ''' Adds the five sub-ratings, with unset ones counting as 0, and always marks P4 as calculated.
    ''' </summary>
    Public Function RMR89_CalcolaP4() As Integer
        Dim res As Integer = 0

        res = rmr89_p4_v1_val + rmr89_p4_v2_val + rmr89_p4_v3_val + rmr89_p4_v4_val + rmr89_p4_v5_val

        rmr89_p4_calc = True
        rmr89_p4_val = res

        Return res

    End Function

    ''' <summary>
    ''' Same groundwater table as RMRCalcolaP5, but read from rmr89_p5_scelto. The calc flag is set
    ''' even when the choice is NonScelto and the rating is 0.
    ''' </summary>
    Public Function RMR89_CalcolaP5() As Integer
        Dim res As Integer = 0
        Select Case rmr89_p5_scelto
            Case RMRSceltaP5.Nessuna
                res = 15
            Case RMRSceltaP5.MinoreDi10
                res = 10
            Case RMRSceltaP5.Tra10E25
                res = 7
            Case RMRSceltaP5.Tra25E125
                res = 4
            Case RMRSceltaP5.MaggioreDi125
                res = 0
        End Select

        rmr89_p5_calc = True
        rmr89_p5_val = res

        Return res

    End Function

    ''' <summary>
    ''' Same orientation table as RMRCalcolaP6, read from the rmr89_ choices. An unset choice leaves
    ''' res at 0 and still sets the flag.
    ''' </summary>
    Public Function RMR89_CalcolaP6() As Integer
        Dim res As Integer = 0
        Select Case rmr89_p6i_scelto
            Case RMRSceltaP6tipoInclinazione.MoltoFavorevole
                Select Case rmr89_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : res = 0
                    Case RMRSceltaP6tipoOpera.Fondazioni : res = 0
                    Case RMRSceltaP6tipoOpera.Pendii : res = 0
                End Select
            Case RMRSceltaP6tipoInclinazione.Favorevole
                Select Case rmr89_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : res = -2
                    Case RMRSceltaP6tipoOpera.Fondazioni : res = -2
                    Case RMRSceltaP6tipoOpera.Pendii : res = -5
                End Select
            Case RMRSceltaP6tipoInclinazione.Mediocre
                Select Case rmr89_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : res = -5
                    Case RMRSceltaP6tipoOpera.Fondazioni : res = -7
                    Case RMRSceltaP6tipoOpera.Pendii : res = -25
                End Select
            Case RMRSceltaP6tipoInclinazione.Sfavorevole
                Select Case rmr89_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : res = -10
                    Case RMRSceltaP6tipoOpera.Fondazioni : res = -15
                    Case RMRSceltaP6tipoOpera.Pendii : res = -50
                End Select
            Case RMRSceltaP6tipoInclinazione.MoltoSfavorevole
                Select Case rmr89_p6o_scelto
                    Case RMRSceltaP6tipoOpera.Gallerie : res = -12
                    Case RMRSceltaP6tipoOpera.Fondazioni : res = -25
                    Case RMRSceltaP6tipoOpera.Pendii : res = -60
                End Select
        End Select

        rmr89_p6_calc = True
        rmr89_p6_val = res

        Return res

    End Function

    ''' <summary>
    ''' Refreshes P5 and P6 from their choices, but sums P1 to P4 from their stored values, so those
    ''' must have been computed first. Example: 7.0 + 10.0 + 14.4 + 20 = 51.4 gives rmrRMRa 51; +15
    ''' gives rmrRMRb 66; −5 gives rmrRMRc 61.
    ''' </summary>
    Public Sub RMR89_CalcolaRMR_Res()

        RMR89_CalcolaP5()
        RMR89_CalcolaP6()

        rmrRMRa = CInt(rmr89_p1_val + rmr89_p2_val + rmr89_p3_val + rmr89_p4_val)
        rmrRMRb = CInt(rmr89_p1_val + rmr89_p2_val + rmr89_p3_val + rmr89_p4_val + rmr89_p5_val)
        rmrRMRc = CInt(rmr89_p1_val + rmr89_p2_val + rmr89_p3_val + rmr89_p4_val + rmr89_p5_val + rmr89_p6_val)

        ' Example: rmrRMRb 66 gives cohesion 330, friction 38° and E 32.
        rmr89_coe = 5 * rmrRMRb
        rmr89_phi = 0.5 * rmrRMRb + 5
        rmr89_E = 2 * rmrRMRb - 100

        rmr89_compilato = True
    End Sub

    ''' <summary>
    ''' Default 2D section: face 60°, flat top, sliding plane 45°, height 1000 with crack and water
    ''' depth 200, c 0.15, phi 35° and unit weight 0.0026, with the optional force off. st2d_SI
    ''' stays False until calcolaFS sets it.
    ''' </summary>
    Public Sub DefaultSt2D()


        st2d_inc_fr = 60.0
        st2d_inc_psup = 0.0
        st2d_inc_psci = 45.0

        st2d_H = 1000.0
        st2d_Z = 200.0
        st2d_Zw = 200.0

        st2d_c = 0.15
        st2d_phi = 35.0

        st2d_gamma = 0.0026

        st2d_f = False
        st2d_f_inc = 70.0
        st2d_f_int = 436.0

        st2d_fs = 0.0

        st2d_coeff_c = 1.0
        st2d_coeff_phi = 1.0
        st2d_coeff_gamma = 1.0
        st2d_coeff_gammaW = 1.0
        st2d_coeff_forza = 1.0
        st2d_coeff_fsmin = 1.3


        st2d_SI = False        'dato non valido

    End Sub

    ''' <summary>
    ''' Defaults: seismic check off, topographic category T1, soil category A, Fo 2.45 and ag 0.5.
    ''' </summary>
    Public Sub DefaultSisma()

        SSM1_Si = False

        SSM1_CatTopo = Sisma_CatTopo.categoria_T1
        SSM1_CatSott = Sisma_CatSott.cat_sottosuolo_A
        SSM1_Fo = 2.45
        SSM1_ag = 0.5

    End Sub

    ' --tipi di terreno---------------------------------------------------------
    Public Sub DefaultCadMasTipiTer()

        ' Eight default terrain types at indices 0 to 7, each with tangential and normal
        ' restitution, De, Mu and Sr values. All the standard deviations written here are 0.
        cm_ter_Num = 8

        cm_ter_desc(0) = "Roccia in posto"
        cm_ter_desc(1) = "Affioramenti di roccia con detrito"
        cm_ter_desc(2) = "Detrito grossolano non vegetato"
        cm_ter_desc(3) = "Detrito medio fine non vegetato"
        cm_ter_desc(4) = "Detrito vegetato ad arbusti"
        cm_ter_desc(5) = "Detrito vegetato a bosco"
        cm_ter_desc(6) = "Terreno nudo o prato"
        cm_ter_desc(7) = "Superfici pavimentate"

        cm_ter_colr(0) = Color.Gainsboro
        cm_ter_colr(1) = Color.DimGray
        cm_ter_colr(2) = Color.Ivory
        cm_ter_colr(3) = Color.Moccasin
        cm_ter_colr(4) = Color.Olive
        cm_ter_colr(5) = Color.DarkOliveGreen
        cm_ter_colr(6) = Color.PaleGreen
        cm_ter_colr(7) = Color.DarkGray

        cm_ter_Rt(0) = 0.87
        cm_ter_Rt(1) = 0.85
        cm_ter_Rt(2) = 0.85
        cm_ter_Rt(3) = 0.83
        cm_ter_Rt(4) = 0.7
        cm_ter_Rt(5) = 0.6
        cm_ter_Rt(6) = 0.55
        cm_ter_Rt(7) = 0.99

        cm_ter_Rt_Sdev(0) = 0.0
        cm_ter_Rt_Sdev(1) = 0.0
        cm_ter_Rt_Sdev(2) = 0.0
        cm_ter_Rt_Sdev(3) = 0.0
        cm_ter_Rt_Sdev(4) = 0.0
        cm_ter_Rt_Sdev(5) = 0.0
        cm_ter_Rt_Sdev(6) = 0.0
        cm_ter_Rt_Sdev(7) = 0.0

        cm_ter_Rn(0) = 0.4
        cm_ter_Rn(1) = 0.38
        cm_ter_Rn(2) = 0.35
        cm_ter_Rn(3) = 0.31
        cm_ter_Rn(4) = 0.3
        cm_ter_Rn(5) = 0.28
        cm_ter_Rn(6) = 0.25
        cm_ter_Rn(7) = 0.4

        cm_ter_Rn_Sdev(0) = 0.0
        cm_ter_Rn_Sdev(1) = 0.0
        cm_ter_Rn_Sdev(2) = 0.0
        cm_ter_Rn_Sdev(3) = 0.0
        cm_ter_Rn_Sdev(4) = 0.0
        cm_ter_Rn_Sdev(5) = 0.0
        cm_ter_Rn_Sdev(6) = 0.0
        cm_ter_Rn_Sdev(7) = 0.0

        cm_ter_De(0) = 20
        cm_ter_De(1) = 20
        cm_ter_De(2) = 30
        cm_ter_De(3) = 30
        cm_ter_De(4) = 34
        cm_ter_De(5) = 38
        cm_ter_De(6) = 36
        cm_ter_De(7) = 15

        cm_ter_Mu(0) = 0.4
        cm_ter_Mu(1) = 0.5
        cm_ter_Mu(2) = 0.55
        cm_ter_Mu(3) = 0.75
        cm_ter_Mu(4) = 0.75
        cm_ter_Mu(5) = 0.95
        cm_ter_Mu(6) = 0.6
        cm_ter_Mu(7) = 0.4

        cm_ter_De_Sdev(0) = 0.0
        cm_ter_De_Sdev(1) = 0.0
        cm_ter_De_Sdev(2) = 0.0
        cm_ter_De_Sdev(3) = 0.0
        cm_ter_De_Sdev(4) = 0.0
        cm_ter_De_Sdev(5) = 0.0
        cm_ter_De_Sdev(6) = 0.0
        cm_ter_De_Sdev(7) = 0.0

        cm_ter_Sr(0) = 0.0
        cm_ter_Sr(1) = 0.0
        cm_ter_Sr(2) = 0.0
        cm_ter_Sr(3) = 0.0
        cm_ter_Sr(4) = 0.0
        cm_ter_Sr(5) = 0.0
        cm_ter_Sr(6) = 0.0
        cm_ter_Sr(7) = 0.0

    End Sub

    ''' <summary>
    ''' Four forest types, from none to dense. hz goes 0, 200, 500, 1000, and mx and my rise
    ''' together through 0, 0.25, 0.5, 0.75.
    ''' </summary>
    Public Sub DefaultCadMasTipiFor()

        cm_for_nro = 4

        cm_for_desc(0) = "Assenza di vegetazione"
        cm_for_desc(1) = "Bosco rado"
        cm_for_desc(2) = "Bosco"
        cm_for_desc(3) = "Foresta densa"

        cm_for_colr(0) = Color.LightGray
        cm_for_colr(1) = Color.LightGreen
        cm_for_colr(2) = Color.ForestGreen
        cm_for_colr(3) = Color.DarkGreen

        cm_for_hz(0) = 0.0
        cm_for_hz(1) = 200.0
        cm_for_hz(2) = 500.0
        cm_for_hz(3) = 1000.0

        cm_for_hz_sdev(0) = 0.0
        cm_for_hz_sdev(1) = 0.0
        cm_for_hz_sdev(2) = 0.0
        cm_for_hz_sdev(3) = 0.0

        cm_for_mx(0) = 0.0
        cm_for_mx(1) = 0.25
        cm_for_mx(2) = 0.5
        cm_for_mx(3) = 0.75

        cm_for_mx_sdev(0) = 0.0
        cm_for_mx_sdev(1) = 0.0
        cm_for_mx_sdev(2) = 0.0
        cm_for_mx_sdev(3) = 0.0

        cm_for_my(0) = 0.0
        cm_for_my(1) = 0.25
        cm_for_my(2) = 0.5
        cm_for_my(3) = 0.75

        cm_for_my_sdev(0) = 0.0
        cm_for_my_sdev(1) = 0.0
        cm_for_my_sdev(2) = 0.0
        cm_for_my_sdev(3) = 0.0

    End Sub

    ' --dati di default della caduta massi--------------------------------------
    Public Sub DefaultCadMas()
        '
        '   terreni
        '
        DefaultCadMasTipiTer()
        ' The terrain and forest tables are filled before the profile whose vertices index into
        ' them.
        DefaultCadMasTipiFor()

        '
        '   profilo
        '
        cm_vrs_VertNum = 4

        ' Default profile of four vertices: from (0, 800) down to (300, 200) and (700, 0), then
        ' flat to (1500, 0). Vertex 1 uses terrain 3, vertices 2 and 3 use terrain 7, and no
        ' vertex has forest.
        cm_vrs_VertX(0) = 0.0
        cm_vrs_VertZ(0) = 800.0
        cm_vrs_PunTer(0) = 0
        cm_vrs_PunFor(0) = 0

        cm_vrs_VertX(1) = 300.0
        cm_vrs_VertZ(1) = 200.0
        cm_vrs_PunTer(1) = 3
        cm_vrs_PunFor(1) = 0

        cm_vrs_VertX(2) = 700.0
        cm_vrs_VertZ(2) = 0.0
        cm_vrs_PunTer(2) = 7
        cm_vrs_PunFor(2) = 0

        cm_vrs_VertX(3) = 1500.0
        cm_vrs_VertZ(3) = 0.0
        cm_vrs_PunTer(3) = 7
        cm_vrs_PunFor(3) = 0

        '
        '   zone di distacco
        '
        cm_zd_nro = 1

        ' One rectangular zone (tipo 1) spanning x 50 to 100 at z 1050, with count 10 and zero
        ' initial velocities and deviations.
        cm_zd_desc(0) = "Zona 1"
        cm_zd_col0(0) = Color.Black
        cm_zd_col1(0) = Color.Black
        cm_zd_tipo(0) = 1
        cm_zd_X0(0) = 50.0
        cm_zd_Z0(0) = 1050.0
        cm_zd_X1(0) = 100.0
        cm_zd_Z1(0) = 1050.0
        cm_zd_di_pv(0) = 0.0025
        cm_zd_di_d(0) = 10.0
        cm_zd_di_d_Sdev(0) = 0.0
        cm_zd_di_num(0) = 10
        cm_zd_di_velH(0) = 0.0
        cm_zd_di_velH_Sdev(0) = 0.0
        cm_zd_di_velV(0) = 0.0
        cm_zd_di_velV_Sdev(0) = 0.0

        '
        '   barriere
        '
        cm_bar_num = 1

        ' One vertical barrier at x 1200, from z 0 to 300. Its foot lies on the flat profile
        ' segment from x 700 to 1500 at z 0.
        cm_bar_X0(0) = 1200.0
        cm_bar_Z0(0) = 0.0
        cm_bar_X1(0) = 1200.0
        cm_bar_Z1(0) = 300.0
        cm_bar_desc(0) = "barriera 1"
        cm_bar_cat_Sel(0) = 500000.0
        cm_bar_cat_Mel(0) = 1500000.0
        cm_bar_pzs(0) = 0.75
        cm_bar_cs0(0) = 0.75
        cm_bar_cs1(0) = 0.25
        cm_bar_veri(0) = 0
        cm_bar_ifs(0) = 0

        cm_bar_tipo = 0
        cm_bar_Rn = 0.0
        cm_bar_Rt = 0.0
        cm_bar_De = 0.0
        cm_bar_Rn_Sdv = 0.0
        cm_bar_Rt_Sdv = 0.0
        cm_bar_De_Sdv = 0.0

        '
        '   coefficienti di sicurezza
        '
        cm_bar_fsb_nro = 1
        ' A single set of barrier safety coefficients, all equal to 1.0.
        cm_bar_fsb_desc(0) = String.Empty
        cm_bar_fsb_dp(0) = 1.0
        cm_bar_fsb_rb(0) = 1.0
        cm_bar_fsb_vo(0) = 1.0
        cm_bar_fsb_ga(0) = 1.0
        cm_bar_fsb_tr(0) = 1.0
        cm_bar_fsb_r(0) = 1.0
        cm_bar_fsb_h(0) = 1.0
        cm_bar_fsb_e(0) = 1.0
        '
        '   variabili casuali
        '
        cm_cas_fis = False
        ' The fixed seed is off by default, so this value is used only once cm_cas_fis is set.
        cm_cas_sem = 12345678       'default iniziale
        '
        '   opzioni varie
        '
        cm_opz_sezineve = True       'default iniziale
        cm_opz_sezdxmax = 100.0     'default iniziale
        cm_opz_scarto = 2
        cm_opz_scivse_tem = 0.00001
        cm_opz_scivse_dis = 0.5
        cm_opz_scivse_vel = 1.0
        cm_opz_risStop = 2
        cm_opz_risStop_en = 0.001
        cm_opz_risStop_vel = 0.5
        cm_opz_modri = 0
        cm_opz_scrn_v = False
        cm_opz_scrn_kv = 914
        cm_opz_scrn_m = False
        cm_opz_scrn_km = 500
        cm_opz_crsp_cfF = 20.0
        cm_opz_crsp_cSF = 250.0
        cm_opz_crsp_cVn = 9.0
        cm_opz_modrs = 0            'teorico
        cm_opz_modrs0_sr = False    'simula rotolamento?
        '


    End Sub

    ''' <summary>
    ''' ConvertiCS maps each member to the soil category with the same letter.
    ''' </summary>
    Public Enum Sisma_CatSott
        cat_sottosuolo_A
        cat_sottosuolo_B
        cat_sottosuolo_C
        cat_sottosuolo_D
        cat_sottosuolo_E
    End Enum

    ''' <summary>
    ''' Values outside the declared members, such as an integer cast to Sisma_CatTopo, fall to Ind.
    ''' </summary>
    Friend Function ConvertiCT(ByVal ct As Sisma_CatTopo) As NorNTC17gen18.CategoriaTopografica
        Select Case ct
            Case Sisma_CatTopo.categoria_T1
                Return NorNTC17gen18.CategoriaTopografica.T1
            Case Sisma_CatTopo.categoria_T2
                Return NorNTC17gen18.CategoriaTopografica.T2
            Case Sisma_CatTopo.categoria_T3
                Return NorNTC17gen18.CategoriaTopografica.T3
            Case Sisma_CatTopo.categoria_T4
                Return NorNTC17gen18.CategoriaTopografica.T4
            Case Else
                Return NorNTC17gen18.CategoriaTopografica.Ind
        End Select
    End Function

    ''' <summary>
    ''' Values outside the declared members fall to Ind.
    ''' </summary>
    Friend Function ConvertiCS(ByVal cs As Sisma_CatSott) As NorNTC17gen18.CategoriaSottosuolo
        Select Case cs
            Case Sisma_CatSott.cat_sottosuolo_A
                Return NorNTC17gen18.CategoriaSottosuolo.A
            Case Sisma_CatSott.cat_sottosuolo_B
                Return NorNTC17gen18.CategoriaSottosuolo.B
            Case Sisma_CatSott.cat_sottosuolo_C
                Return NorNTC17gen18.CategoriaSottosuolo.C
            Case Sisma_CatSott.cat_sottosuolo_D
                Return NorNTC17gen18.CategoriaSottosuolo.D
            Case Sisma_CatSott.cat_sottosuolo_E
                Return NorNTC17gen18.CategoriaSottosuolo.E
            Case Else
                Return NorNTC17gen18.CategoriaSottosuolo.Ind
        End Select
    End Function

    ''' <summary>
    ''' Planar sliding of the block outlined by the four points from calcolaPunti2D. The weight tq
    ''' is the polygon area times gamma. The factor is cohesion over the sliding length plus net
    ''' normal force times tan(phi), divided by the net driving force along the plane.
    ''' </summary>
    Public Sub calcolaFS()

        Dim alfa As Double
        Dim beta As Double
        Dim zeta As Double
        Dim a As Double
        Dim c As Double

        Dim phi As Double
        Dim gamma As Double
        Dim H As Double
        Dim md As Double
        Dim ff As Double
        Dim zw As Double
        Dim tq As Double
        Dim nq As Double
        Dim uq As Double
        Dim num As Double
        Dim gammaW As Double

        Dim mq As Double

        Dim pa As G2dPunto
        Dim pb As G2dPunto
        Dim pc As G2dPunto
        Dim pd As G2dPunto

        Dim nv As Integer

        ' calcolaPunti2D fills the four section corners. The height H is taken from them, not from
        ' st2d_H.
        calcolaPunti2D(pa, pb, pc, pd, nv)

        Dim ppn As New G2dPoligono

        ppn.Aggiungi(pa)
        ppn.Aggiungi(pb)
        ppn.Aggiungi(pc)
        ppn.Aggiungi(pd)

        st2d_SI = True

        ' - alfa
        alfa = st2d_inc_fr * Math.PI / 180
        ' - beta
        beta = st2d_inc_psci * Math.PI / 180
        '
        H = pc.y - pa.y
        '
        zeta = st2d_Z
        zw = st2d_Zw
        '
        c = st2d_c / st2d_coeff_c
        ' c and tan(phi) are divided by their partial coefficients, and gamma is multiplied by its
        ' own. The force angle a is f_inc − inc_fr + inc_psci, for example 70 − 60 + 45 = 55°.
        phi = Math.Atan(Math.Tan(st2d_phi * Math.PI / 180) / st2d_coeff_phi)
        gamma = st2d_gamma * st2d_coeff_gamma
        '
        a = (st2d_f_inc - st2d_inc_fr + st2d_inc_psci) * Math.PI / 180
        ' The water unit weight is fixed at 0.000981 times its partial coefficient, while
        ' st2d_gamma supplies the rock weight.
        gammaW = 0.000981 * st2d_coeff_gammaW
        '
        'calcolo md
        md = (H - zeta) / Math.Sin(beta)
        '
        'calcolo nq
        nq = 0.5 * gammaW * zw * md
        ' nq is the water force along the sliding length md = (H − Z)/sin(beta), and uq is the
        ' crack force 0.5·γw·zw². Example: H 1000, Z 200 and beta 45° give md ≈ 1131.4.
        uq = 0.5 * gammaW * zw * zw
        '
        'calcolo tq
        tq = ppn.Area * gamma
        '
        If st2d_f Then
            ' The force is scaled by its partial coefficient only when present. Otherwise ff is 0
            ' and drops out of both sums.
            ff = st2d_f_int * st2d_coeff_forza
        Else
            ff = 0
        End If
        '
        'calcolo st2d_fs
        st2d_fs = (c * md + (tq * Math.Cos(beta) - nq - uq * Math.Sin(beta) + ff * Math.Sin(a)) * Math.Tan(phi)) / (tq * Math.Sin(beta) + uq * Math.Cos(beta) - ff * Math.Cos(a))

        ' Seismic terms: mq = tq·kh acts horizontally and num = tq·kv vertically. kvGiu adds num
        ' to both the normal and the driving terms, and kvSu subtracts it.
        mq = tq * SSm1_kh
        num = tq * SSm1_kv
        st2d_fs_ssm_kvGiu = (c * md + (tq * Math.Cos(beta) - nq - uq * Math.Sin(beta) + ff * Math.Sin(a) + num * Math.Cos(beta) - mq * Math.Sin(beta)) * Math.Tan(phi)) / (tq * Math.Sin(beta) + uq * Math.Cos(beta) - ff * Math.Cos(a) + num * Math.Sin(beta) + mq * Math.Cos(beta))
        st2d_fs_ssm_kvSu = (c * md + (tq * Math.Cos(beta) - nq - uq * Math.Sin(beta) + ff * Math.Sin(a) - num * Math.Cos(beta) - mq * Math.Sin(beta)) * Math.Tan(phi)) / (tq * Math.Sin(beta) + uq * Math.Cos(beta) - ff * Math.Cos(a) - num * Math.Sin(beta) + mq * Math.Cos(beta))
    End Sub

    ''' <summary>
    ''' Imports data only when the command line carries fileinp equal to "calroria_gm.tmp"
    ''' (case-insensitive); any other value is ignored.
    ''' </summary>
    Friend Sub FileImportaAvvioProgramma()

        Dim nf As String = String.Empty

        ' Without a fileinp value on the command line, nothing is imported.
        If Not OmniaIS03.FunzioniBanali.EstraiStringaDaTesto(g_dp.DatiCmd, "fileinp", nf, "=") Then
            Exit Sub
        End If

        If String.Compare(nf, "calroria_gm.tmp", True) = 0 Then
            ImportaDaGeoMassi(nf)
        End If

    End Sub

    Friend Sub ImportaDaGeoMassi(ByVal nf As String)

        ' The file is looked up in the program directory. A missing file returns silently.
        Dim nfc As String = g_dp.DirProgra & System.IO.Path.DirectorySeparatorChar & nf

        If Not System.IO.File.Exists(nfc) Then
            Exit Sub
        End If

        Dim datiGeoMassi As New GeoMassi.EstGeoMassiDatiSezione2D

        ' A read failure is reported and the method returns before any field is changed, so the
        ' current data stay as they were.
        Try
            XmlConv.XmlFileApriOggetto(nfc, datiGeoMassi)
        Catch ex As Exception
            MessageBox.Show("Impossibile leggere il file " & nfc & "." & Environment.NewLine & ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        '----------------trasferimento dei dati------------------

        cm_cas_fis = datiGeoMassi.OpzioniCalcolo.UsaSemeFisso
        cm_cas_sem = datiGeoMassi.OpzioniCalcolo.ValoreSemeFisso

        ' These two section options are set to fixed values on import, not read from the file.
        cm_opz_sezineve = False
        cm_opz_sezdxmax = 50
        cm_opz_scarto = datiGeoMassi.OpzioniCalcolo.Statistica
        cm_opz_scivse_tem = datiGeoMassi.OpzioniCalcolo.ScivolaSeTmin            '    (Tmin)
        cm_opz_scivse_dis = datiGeoMassi.OpzioniCalcolo.ScivolaSeDmin            '    (Dmin)
        cm_opz_scivse_vel = datiGeoMassi.OpzioniCalcolo.ScivolaSeVnmin            '    (Vnmin)
        cm_opz_risStop = datiGeoMassi.OpzioniCalcolo.StopSe
        cm_opz_risStop_vel = datiGeoMassi.OpzioniCalcolo.StopVmin           '    (Vmin)
        cm_opz_risStop_en = datiGeoMassi.OpzioniCalcolo.StopEmin          '    (Emin)
        cm_opz_modri = datiGeoMassi.OpzioniCalcolo.ModelloRimbalzo             'modello rimbalzo
        cm_opz_scrn_v = datiGeoMassi.OpzioniCalcolo.ScalaRnV
        cm_opz_scrn_kv = datiGeoMassi.OpzioniCalcolo.ScalaRnKv
        cm_opz_scrn_m = datiGeoMassi.OpzioniCalcolo.ScalaRnM
        cm_opz_scrn_km = datiGeoMassi.OpzioniCalcolo.ScalaRnKm
        cm_opz_crsp_cfF = datiGeoMassi.OpzioniCalcolo.CrspCoefF
        cm_opz_crsp_cSF = datiGeoMassi.OpzioniCalcolo.CrspCoeSF
        cm_opz_crsp_cVn = datiGeoMassi.OpzioniCalcolo.CrspCoeVn
        cm_opz_modrs = 0     'modello rotoscivolam. 0=teorico  1=automatico
        ' Only model 2 in the file selects the automatic model 1. Every other value becomes the
        ' theoretical model 0.
        If datiGeoMassi.OpzioniCalcolo.ModelloRotoScivolamento = 2 Then
            cm_opz_modrs = 1
        End If
        cm_opz_modrs0_sr = datiGeoMassi.OpzioniCalcolo.SimulaRotolamentoDaScorrimento      '   (solo se =0) simula rotolamento?

        ' Counts are capped at the array capacities: 1000 vertices, 200 terrains, 30 forests, 30
        ' zones, 80 barriers and 10 coefficient sets. Items beyond a cap are dropped.
        cm_vrs_VertNum = Math.Min(datiGeoMassi.Profilo.NumeroPunti, DIM005)                    'numero vertici del Profilo

        For I As Integer = 0 To cm_vrs_VertNum - 1
            cm_vrs_VertX(I) = datiGeoMassi.Profilo.Punto(I).VertX
            cm_vrs_VertZ(I) = datiGeoMassi.Profilo.Punto(I).VertZ
            cm_vrs_PunTer(I) = datiGeoMassi.Profilo.Punto(I).Punter
            cm_vrs_PunFor(I) = datiGeoMassi.Profilo.Punto(I).Punfor
        Next

        cm_ter_Num = Math.Min(datiGeoMassi.TipiDiTerreno.NumeroTipiDiTerreno, DIM006)      'numero tipi di terreno

        For I As Integer = 0 To cm_ter_Num - 1
            cm_ter_desc(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).Descrizione
            cm_ter_colr(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).Colore
            cm_ter_Rt(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).Rt           'coefficiente restituzione tangenziale
            cm_ter_Rt_Sdev(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).RtSdev           ' e sua deviazione standard
            cm_ter_Rn(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).Rn           'coefficiente restituzione normale
            cm_ter_Rn_Sdev(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).RnSdev  ' e sua deviazione standard
            cm_ter_De(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).De
            cm_ter_De_Sdev(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).DeSdev  ' e sua deviazione standard
            cm_ter_Mu(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).Mu
            cm_ter_Mu_Sdev(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).MuSdev
            cm_ter_Sr(I) = datiGeoMassi.TipiDiTerreno.TipoDiTerreno(I).Sr
        Next

        cm_for_nro = Math.Min(datiGeoMassi.TipiDiForesta.NumeroTipiDiForesta, 30)      'numero tipi di foresta

        For I As Integer = 0 To cm_for_nro - 1
            cm_for_desc(I) = datiGeoMassi.TipiDiForesta.TipoDiForesta(I).Descrizione
            cm_for_colr(I) = datiGeoMassi.TipiDiForesta.TipoDiForesta(I).Colore
            cm_for_hz(I) = datiGeoMassi.TipiDiForesta.TipoDiForesta(I).Hz
            cm_for_hz_sdev(I) = datiGeoMassi.TipiDiForesta.TipoDiForesta(I).HzSdev ' e sua deviazione standard
            ' Friction in x is the horizontal resultant of Mux and Muy, so 0.3 and 0.4 give 0.5.
            ' Its deviation combines the two deviations the same way, and y takes Muz.
            cm_for_mx(I) = Math.Sqrt(datiGeoMassi.TipiDiForesta.TipoDiForesta(I).Mux * datiGeoMassi.TipiDiForesta.TipoDiForesta(I).Mux + datiGeoMassi.TipiDiForesta.TipoDiForesta(I).Muy * datiGeoMassi.TipiDiForesta.TipoDiForesta(I).Muy)
            cm_for_mx_sdev(I) = Math.Sqrt(datiGeoMassi.TipiDiForesta.TipoDiForesta(I).MuxSdev * datiGeoMassi.TipiDiForesta.TipoDiForesta(I).MuxSdev + datiGeoMassi.TipiDiForesta.TipoDiForesta(I).MuySdev * datiGeoMassi.TipiDiForesta.TipoDiForesta(I).MuySdev)
            cm_for_my(I) = datiGeoMassi.TipiDiForesta.TipoDiForesta(I).Muz
            cm_for_my_sdev(I) = datiGeoMassi.TipiDiForesta.TipoDiForesta(I).MuzSdev
        Next

        cm_zd_nro = Math.Min(datiGeoMassi.Disgaggi.NumeroDisgaggi, 30) 'numero zone di distacco

        For I As Integer = 0 To cm_zd_nro - 1
            cm_zd_desc(I) = datiGeoMassi.Disgaggi.Disgaggio(I).Descrizione
            cm_zd_col0(I) = datiGeoMassi.Disgaggi.Disgaggio(I).Colore0
            cm_zd_col1(I) = datiGeoMassi.Disgaggi.Disgaggio(I).Colore1
            ' Only a Rettangolo area gives tipo 1. Any other area type is stored as 0.
            Select Case datiGeoMassi.Disgaggi.Disgaggio(I).Tipo
                Case GeoMassi.EstGeoMassiDatiDisgaggio2D.TipoArea.Rettangolo
                    cm_zd_tipo(I) = 1
                Case Else
                    cm_zd_tipo(I) = 0
            End Select
            cm_zd_X0(I) = datiGeoMassi.Disgaggi.Disgaggio(I).X0
            cm_zd_Z0(I) = datiGeoMassi.Disgaggi.Disgaggio(I).Z0
            cm_zd_X1(I) = datiGeoMassi.Disgaggi.Disgaggio(I).X1
            cm_zd_Z1(I) = datiGeoMassi.Disgaggi.Disgaggio(I).Z1
            cm_zd_di_pv(I) = datiGeoMassi.Disgaggi.Disgaggio(I).Pv
            cm_zd_di_d(I) = datiGeoMassi.Disgaggi.Disgaggio(I).D
            cm_zd_di_d_Sdev(I) = datiGeoMassi.Disgaggi.Disgaggio(I).DSdev
            cm_zd_di_num(I) = datiGeoMassi.Disgaggi.Disgaggio(I).Numero
            cm_zd_di_velH(I) = datiGeoMassi.Disgaggi.Disgaggio(I).VelH
            cm_zd_di_velH_Sdev(I) = datiGeoMassi.Disgaggi.Disgaggio(I).VelHSdev
            cm_zd_di_velV(I) = datiGeoMassi.Disgaggi.Disgaggio(I).VelV
            cm_zd_di_velV_Sdev(I) = datiGeoMassi.Disgaggi.Disgaggio(I).VelVSdev
        Next

        cm_bar_num = Math.Min(datiGeoMassi.Barriere.NumeroBarriere, DIM007) 'numero barriere

        For I As Integer = 0 To cm_bar_num - 1
            cm_bar_X0(I) = datiGeoMassi.Barriere.Barriera(I).X0
            ' X0 must be written before this call, because it is passed in as both x arguments
            ' together with the barrier index.
            cm_bar_Z0(I) = ModuleCadutaMassi.ZBarrieraDaX(I, cm_bar_X0(I), cm_bar_X0(I))
            cm_bar_X1(I) = datiGeoMassi.Barriere.Barriera(I).X1
            cm_bar_Z1(I) = datiGeoMassi.Barriere.Barriera(I).Z1
            cm_bar_desc(I) = datiGeoMassi.Barriere.Barriera(I).Descrizione
            cm_bar_cat_Sel(I) = datiGeoMassi.Barriere.Barriera(I).Sel
            cm_bar_cat_Mel(I) = datiGeoMassi.Barriere.Barriera(I).Mel
            cm_bar_pzs(I) = datiGeoMassi.Barriere.Barriera(I).ZonaSup
            cm_bar_cs0(I) = datiGeoMassi.Barriere.Barriera(I).CoeSup0
            cm_bar_cs1(I) = datiGeoMassi.Barriere.Barriera(I).CoeSup1
            cm_bar_veri(I) = datiGeoMassi.Barriere.Barriera(I).Verifica
            cm_bar_ifs(I) = datiGeoMassi.Barriere.Barriera(I).IndCoeff
        Next

        ' Barrier restitution values and their deviations are reset to zero rather than imported.
        cm_bar_tipo = 0
        cm_bar_Rn = 0.0                                            'coefficiente restituzione normale
        cm_bar_Rn_Sdv = 0.0                                        ' e sua deviazione standard
        cm_bar_Rt = 0.0                                            'coefficiente restituzione tangenziale
        cm_bar_Rt_Sdv = 0.0                                        ' e sua deviazione standard
        cm_bar_De = 0.0
        cm_bar_De_Sdv = 0.0                                        ' e sua deviazione standard

        cm_bar_fsb_nro = Math.Min(datiGeoMassi.CoeffBarriere.NumeroCoefficienti, DIM014)            'numero coefficienti delle barriere

        For I As Integer = 0 To cm_bar_fsb_nro - 1
            cm_bar_fsb_desc(I) = datiGeoMassi.CoeffBarriere.Coefficienti(I).Descrizione
            cm_bar_fsb_dp(I) = datiGeoMassi.CoeffBarriere.Coefficienti(I).Dp
            cm_bar_fsb_rb(I) = datiGeoMassi.CoeffBarriere.Coefficienti(I).Rb
            cm_bar_fsb_vo(I) = datiGeoMassi.CoeffBarriere.Coefficienti(I).Vo
            cm_bar_fsb_ga(I) = datiGeoMassi.CoeffBarriere.Coefficienti(I).Ga
            cm_bar_fsb_tr(I) = datiGeoMassi.CoeffBarriere.Coefficienti(I).Tr
            cm_bar_fsb_r(I) = datiGeoMassi.CoeffBarriere.Coefficienti(I).R
            cm_bar_fsb_h(I) = datiGeoMassi.CoeffBarriere.Coefficienti(I).H
            cm_bar_fsb_e(I) = datiGeoMassi.CoeffBarriere.Coefficienti(I).E
        Next

    End Sub

    ''' <summary>
    ''' NonScelto = 0 is the default value of an unassigned field, so a fresh or reset choice reads
    ''' as NonScelto and its lookup returns 0.
    ''' </summary>
    Public Enum GSISceltaP1
        NonScelto = 0
        MaggioreDi250 = 1
        Tra100E250 = 2
        Tra50E100 = 3
        Tra25E50 = 4
        Tra5E25 = 5
        Tra1E5 = 6
        MinoreDi1 = 7
    End Enum

    Public Enum GSISceltaP2
        NonScelto = 0
        Tra90E100 = 1
        Tra75E90 = 2
        Tra50E75 = 3
        Tra25E50 = 4
        MinoreDi25 = 5
    End Enum

    Public Enum GSISceltaP3
        NonScelto = 0
        MaggioreDi2 = 1
        Tra0p6E2 = 2
        Tra0p2E0p6 = 3
        Tra60E200 = 4
        MinoreDi60 = 5
    End Enum

    Public Enum GSISceltaP4
        NonScelto = 0
        MoltoScabre = 1
        PocoScabreD = 2
        PocoScabreS = 3
        Lisce = 4
        RiempS = 5
    End Enum

    Public Enum GSISceltaP6tipoInclinazione
        NonScelto = 0
        MoltoFavorevole = 1
        Favorevole = 2
        Mediocre = 3
        Sfavorevole = 4
        MoltoSfavorevole = 5
    End Enum

    Public Enum GSISceltaP6tipoOpera
        NonScelto = 0
        Gallerie = 1
        Fondazioni = 2
        Pendii = 3
    End Enum

    ''' <summary>
    ''' Member numbers only identify the choices. The Ja value comes from QCalcolaJa and does not
    ''' follow this order.
    ''' </summary>
    Public Enum QSceltaJa
        NonScelto = 0
        RiempImpNonRamm = 1
        ParetiNonAlt = 2
        LembiDebAlt = 3
        PatinaSiltosa = 4
        PatinaPocaArg = 5
        ParticelleDiSabbia = 6
        RiempArgillosiF = 7
        RiempArgillosiM = 8
        RiempArgilla = 9
        ZonaDIRoccia = 10
        ZonaArgillaSil = 11
        ZonaArgilla = 12
    End Enum

    ''' <summary>
    ''' Member numbers only identify the choices. The Jn value comes from QCalcolaJn.
    ''' </summary>
    Public Enum QSceltaJn
        NonScelto = 0
        Massivo = 1
        UnaFam = 2
        UnaFamR = 3
        DueFam = 4
        DueFamR = 5
        TreFam = 6
        TreFamR = 7
        PiuDiTreFam = 8
        RocciaFrant = 9
    End Enum

    Public Enum QSceltaJr
        NonScelto = 0
        Discont = 1
        ScabriOnd = 2
        PianiOnd = 3
        LevigOnd = 4
        ScabriPiani = 5
        LisciPiani = 6
        LevigatiPiani = 7
        ZonaConArg = 8
        RocciaFratt = 9
    End Enum

    Public Enum QSceltaJw
        NonScelto = 0
        SenzaA = 1
        AcquaMediaEDilav = 2
        AcquaNotevole = 3
        AcquaNotevoleEDilav = 4
        AcEccezzInPiu = 5
        AcEccInMeno = 6
    End Enum

    Public Enum QSceltaSRF
        NonScelto = 0
        RocciaScioltConArg = 1
        RocciaSciolt = 2
        BassaCop = 3
        RocciaFratt = 4
    End Enum

    ''' <summary>
    ''' Member numbers only identify the choices, and NonScelto, being 0, is what an unassigned
    ''' field holds. The points come from RMRCalcolaP1.
    ''' </summary>
    Public Enum RMRSceltaP1
        NonScelto = 0
        MaggioreDi250 = 1
        Tra100E250 = 2
        Tra50E100 = 3
        Tra25E50 = 4
        Tra5E25 = 5
        Tra1E5 = 6
        MinoreDi1 = 7
    End Enum

    Public Enum RMRSceltaP2
        NonScelto = 0
        Tra90E100 = 1
        Tra75E90 = 2
        Tra50E75 = 3
        Tra25E50 = 4
        MinoreDi25 = 5
    End Enum

    Public Enum RMRSceltaP3
        NonScelto = 0
        MaggioreDi2 = 1
        Tra0p6E2 = 2
        Tra0p2E0p6 = 3
        Tra60E200 = 4
        MinoreDi60 = 5
    End Enum

    Public Enum RMRSceltaP4
        NonScelto = 0
        MoltoScabre = 1
        PocoScabreD = 2
        PocoScabreS = 3
        Lisce = 4
        RiempS = 5
    End Enum

    ''' <summary>
    ''' Shared by rmr_p5_scelto and rmr89_p5_scelto, so RMRCalcolaP5 and RMR89_CalcolaP5 read the
    ''' same members.
    ''' </summary>
    Public Enum RMRSceltaP5
        NonScelto = 0
        Nessuna = 1
        MinoreDi10 = 2
        Tra10E25 = 3
        Tra25E125 = 4
        MaggioreDi125 = 5
    End Enum

    ''' <summary>
    ''' Shared by the RMR and RMR89 orientation choices. Both P6 functions need this value and a
    ''' work type.
    ''' </summary>
    Public Enum RMRSceltaP6tipoInclinazione
        NonScelto = 0
        MoltoFavorevole = 1
        Favorevole = 2
        Mediocre = 3
        Sfavorevole = 4
        MoltoSfavorevole = 5
    End Enum

    ''' <summary>
    ''' Work type for the orientation adjustment. With NonScelto, the adjustment is 0 whatever the
    ''' inclination class.
    ''' </summary>
    Public Enum RMRSceltaP6tipoOpera
        NonScelto = 0
        Gallerie = 1
        Fondazioni = 2
        Pendii = 3
    End Enum

End Module
