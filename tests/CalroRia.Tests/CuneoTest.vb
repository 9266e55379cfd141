''' <summary>The 3D rock wedge through Module1_grc: its factors of safety, its sample data, its bolts and forces.</summary>
Public Class CuneoTest

    Public Sub New()
        AvviaDietroLicenza()
    End Sub

    Private Shared Sub Blocco(ParamArray coord As Double())
        For i As Integer = 1 To 6
            stc_bcn_bloc(i) = New G3dPunto(coord(3 * i - 3), coord(3 * i - 2), coord(3 * i - 1))
        Next
    End Sub

    <Fact>
    Public Sub CuneoSimmetricoAsciuttoComeLaFormulaDelCuneo()
        ' J1 50/150 and J2 50/210 with a face 70/180 and a flat top 10 m above the toe; no crack (2 = 3 = 4).
        stc_j1_dip = 50 : stc_j1_dipdir = 150
        stc_j2_dip = 50 : stc_j2_dipdir = 210
        stc_jfr_dip = 70 : stc_jfr_dipdir = 180
        stc_js_dip = 0 : stc_js_dipdir = 180
        stc_jtr_presente = 0
        stc_j1_phi = 30 : stc_j2_phi = 30 : stc_j1_coe = 0 : stc_j2_coe = 0
        stc_gr = 0.0026 : stc_gw = 0.00098
        Blocco(-1047.784324, 363.970234, 1000, 0, 968.908796, 1000, 0, 968.908796, 1000,
               0, 968.908796, 1000, 1047.784324, 363.970234, 1000, 0, 0, 0)
        stc_volume = 211281713.98
        FsCuneoCompleto(1500, 0)

        Assert.Equal(45.905, stc_int_dip, 3)
        ' Dry and cohesionless: FS = sin β / sin(ξ/2) · tan φ / tan ψ with β = 90°, ξ = 134.958°, ψ = 45.905°.
        Assert.Equal(Math.Round(FsCuneoSemplificato(90, 30, 134.958, 45.905), 3), stc_fs_compl_3, 3)
        Assert.Equal("J1J2", stc_fs_compl_3_ok_tipo)
        ' Water on the joints lowers it.
        Assert.True(stc_fs_compl_1 < stc_fs_compl_3)
        ' A vertical load acts as more weight: the dry cohesionless wedge keeps its factor.
        stc_foe_num = 1 : stc_foe_dip(0) = 90 : stc_foe_dipdir(0) = 0 : stc_foe_int(0) = 100000
        FsCuneoCompleto(1500, 0)
        Assert.Equal(stc_fs_compl_3, stc_fs_compl_4, 3)
        ' No reset clears the wedge's forces.
        stc_foe_num = 0
    End Sub

    <Fact>
    Public Sub DatiDiEsempioConFessuraDiTrazione()
        GeneraDatiEsempio_Cuneo3D()
        ' The block of the sample orientations: face 33 m high, crack through 60% of the J1/J2 line.
        Blocco(-3131.5462, 1922.8196, 3522.5036, -3005.0907, 4335.7327, 4024.865, -1719.3334, 4198.9314, 2747.512,
               -1497.9019, 4807.3095, 4204.6022, 455.6588, 1677.8081, 3669.5448, 0, 0, 0)
        stc_volume = 9181062854.3
        SSm1_kh = 0.1 : SSm1_kv = 0.05
        FsCuneoCompleto(3000, 1500)

        ' Dry, water in the crack only, water everywhere (Hoek and Bray's comprehensive solution gives the same).
        Assert.Equal(1.65, stc_fs_compl_3, 3)
        Assert.Equal(1.584, stc_fs_compl_2, 3)
        Assert.Equal(1.268, stc_fs_compl_1, 3)
        Assert.True(stc_fs_compl_3_ssmSU < stc_fs_compl_3)
        Assert.True(stc_fs_compl_3_ssmGIU < stc_fs_compl_3)
    End Sub

    <Fact>
    Public Sub OgniGiuntoResisteSullaSuaFacciaInEntrambiIVersi()
        ' J1 45/130 φ35 and J2 60/240 φ25 under a face 65/185 and a top 12/195, dry, no cohesion, no crack;
        ' then the same wedge with the joints named the other way, which turns the winding of its vertices.
        stc_jfr_dip = 65 : stc_jfr_dipdir = 185
        stc_js_dip = 12 : stc_js_dipdir = 195
        stc_jtr_presente = 0
        stc_j1_coe = 0 : stc_j2_coe = 0
        stc_gr = 0.0026 : stc_gw = 0.00098
        stc_volume = 1.0E+10
        stc_j1_dip = 45 : stc_j1_dipdir = 130 : stc_j1_phi = 35
        stc_j2_dip = 60 : stc_j2_dipdir = 240 : stc_j2_phi = 25
        Blocco(-2706.7145, 1726.9926, 3183.5531, -565.9471, 5744.8213, 4126.2405, -565.9471, 5744.8213, 4126.2405,
               -565.9471, 5744.8213, 4126.2405, 1399.4179, 1446.5376, 3351.8653, 0, 0, 0)
        FsCuneoCompleto(3000, 0)
        ' Hoek and Bray's wedge by hand: A·tan φA + B·tan φB = 1.1069.
        Assert.Equal(1.107, stc_fs_compl_3, 3)

        stc_j1_dip = 60 : stc_j1_dipdir = 240 : stc_j1_phi = 25
        stc_j2_dip = 45 : stc_j2_dipdir = 130 : stc_j2_phi = 35
        Blocco(1399.4179, 1446.5376, 3351.8653, -565.9471, 5744.8213, 4126.2405, -565.9471, 5744.8213, 4126.2405,
               -565.9471, 5744.8213, 4126.2405, -2706.7145, 1726.9926, 3183.5531, 0, 0, 0)
        FsCuneoCompleto(3000, 0)
        Assert.Equal(1.107, stc_fs_compl_3, 3)
    End Sub

    <Fact>
    Public Sub EliminaTiranteEForzaSpostaIlResto()
        stc_tir_num = 3
        stc_tir_int(0) = 10 : stc_tir_int(1) = 20 : stc_tir_int(2) = 30
        EliminaTir(1)
        Assert.Equal(2, stc_tir_num)
        Assert.Equal(30.0, stc_tir_int(1))

        stc_foe_num = 2
        stc_foe_dip(0) = 5 : stc_foe_dip(1) = 15
        EliminaFoe(0)
        Assert.Equal(1, stc_foe_num)
        Assert.Equal(15.0, stc_foe_dip(0))
        stc_foe_num = 0
        EliminaFoe(0)
        Assert.Equal(0, stc_foe_num)
    End Sub

End Class
