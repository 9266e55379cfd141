''' <summary>The rock-mass classifications (RMR '76, RMR '89, Q, GSI, RQD, RSR, SMR) through Module1_grc.</summary>
Public Class ClassificazioniTest

    Public Sub New()
        AvviaDietroLicenza()
    End Sub

    <Fact>
    Public Sub Rmr76SommaIPunteggiEClassifica()
        rmr_p1_scelto = RMRSceltaP1.Tra100E250
        rmr_p2_scelto = RMRSceltaP2.Tra75E90
        rmr_p3_scelto = RMRSceltaP3.Tra0p6E2
        rmr_p4_scelto = RMRSceltaP4.PocoScabreD
        rmr_p5_scelto = RMRSceltaP5.Tra10E25
        rmr_p6i_scelto = RMRSceltaP6tipoInclinazione.Favorevole
        rmr_p6o_scelto = RMRSceltaP6tipoOpera.Pendii
        Dim rmr As Integer = RMRCalcola()
        Assert.Equal(12 + 17 + 15 + 25 + 7 - 5, rmr)
        Assert.Equal(ClasseRilevataRMR.Buona, RMRClasse(rmr))
    End Sub

    <Fact>
    Public Sub Rmr89InterpolaIParametriEDerivaLeProprieta()
        RMR89_CalcolaP1(100.0)
        RMR89_CalcolaP2(80.0)
        RMR89_CalcolaP3(1.0)
        rmr89_p4_v1_val = 4 : rmr89_p4_v2_val = 3 : rmr89_p4_v3_val = 5 : rmr89_p4_v4_val = 6 : rmr89_p4_v5_val = 5
        RMR89_CalcolaP4()
        rmr89_p5_scelto = RMRSceltaP5.Nessuna
        rmr89_p6i_scelto = RMRSceltaP6tipoInclinazione.Mediocre
        rmr89_p6o_scelto = RMRSceltaP6tipoOpera.Pendii
        RMR89_CalcolaRMR_Res()
        ' 100 MPa on the third branch: 0.06486·100 + 2.919 = 9.4; RQD 80: 0.21368·80 − 1.367 = 15.7; 1 m: 14.4.
        Assert.Equal(9.4, rmr89_p1_val, 6)
        Assert.Equal(15.7, rmr89_p2_val, 6)
        Assert.Equal(14.4, rmr89_p3_val, 6)
        Assert.Equal(CInt(9.4 + 15.7 + 14.4 + 23), rmrRMRa)
        Assert.Equal(CInt(9.4 + 15.7 + 14.4 + 23 + 15), rmrRMRb)
        Assert.Equal(CInt(9.4 + 15.7 + 14.4 + 23 + 15 - 25), rmrRMRc)
        Assert.Equal(0.5 * rmrRMRb + 5, rmr89_phi, 6)
        Assert.True(rmr89_compilato)
    End Sub

    ''' <summary>RQD 90, two joint sets, rough undulating joints, unaltered walls, low cover; the water as given.</summary>
    Private Shared Sub DatiQ(jw As QSceltaJw)
        q_rqd = 90
        q_jn_scelto = QSceltaJn.DueFam
        q_jr_scelto = QSceltaJr.ScabriOnd
        q_ja_scelto = QSceltaJa.ParetiNonAlt
        q_jw_scelto = jw
        q_srf_scelto = QSceltaSRF.BassaCop
    End Sub

    <Fact>
    Public Sub QDiBartonEClasse()
        DatiQ(QSceltaJw.SenzaA)
        Dim q As Double = QCalcola()
        ' 90 / 4 · 3 / 1 · 1 / 2.5 = 27
        Assert.Equal(27, q, 6)
        Assert.Equal(ClasseRilevataQ.Buona, QClasse(q))
        ' Below 1 it keeps its decimals: 2 / 4 · 3 / 1 · 1 / 2.5 = 0.6, very poor, and RSR follows it.
        q_rqd = 2
        q_calcolato = QCalcola()
        Assert.Equal(0.6, q_calcolato, 6)
        Assert.Equal(ClasseRilevataQ.MoltoScadente, QClasse(q_calcolato))
        Assert.Equal(CInt(13.3 * Math.Log10(0.6) + 46), RSRCalcola(False, True))
    End Sub

    <Fact>
    Public Sub GsiDaiPunteggiSenzaAcqua()
        gsi_p1_scelto = GSISceltaP1.Tra100E250
        gsi_p2_scelto = GSISceltaP2.Tra75E90
        gsi_p3_scelto = GSISceltaP3.Tra0p6E2
        gsi_p4_scelto = GSISceltaP4.PocoScabreD
        gsi_p6i_scelto = GSISceltaP6tipoInclinazione.MoltoFavorevole
        gsi_p6o_scelto = GSISceltaP6tipoOpera.Pendii
        Assert.Equal(12 + 17 + 15 + 25 + 15 + 0 - 5, GSICalcola())
    End Sub

    <Fact>
    Public Sub RqdDaJvEDaSpaziatura()
        Assert.Equal(82, RQDCalcolaDaJv(10.0))
        Assert.Equal(100, RQDCalcolaDaJv(2.0))
        Assert.Equal(0, RQDCalcolaDaJv(40.0))
        Assert.Equal(74, RQDCalcolaDaSm(0.1))
    End Sub

    <Fact>
    Public Sub RsrPreferisceRmrPoiQ()
        rmr_calcolato = 60
        q_calcolato = 10
        Assert.Equal(59, RSRCalcola(True, True))
        Assert.Equal(59, RSRCalcola(False, True))
        Assert.Equal(-1, RSRCalcola(False, False))
    End Sub

    <Fact>
    Public Sub SmrConIFattoriDiCorrezione()
        Dim f1, f2 As Double
        Dim f3 As Integer
        CalcolaF(True, True, True, 100.0, 110.0, 30.0, 45.0, f1, f2, f3)
        Assert.Equal(0.68, f1, 6)
        Assert.Equal(0.33, f2, 6)
        ' The joint dips 15° less than the slope: very unfavourable.
        Assert.Equal(-60, f3)

        rmr_p1_scelto = RMRSceltaP1.Tra100E250
        rmr_p2_scelto = RMRSceltaP2.Tra75E90
        rmr_p3_scelto = RMRSceltaP3.Tra0p6E2
        rmr_p4_scelto = RMRSceltaP4.PocoScabreD
        rmr_p5_scelto = RMRSceltaP5.Tra10E25
        roma_F1_valore = f1 : roma_F2_valore = f2 : roma_F3_valore = f3 : roma_F4_valore = 0
        Assert.Equal(CInt(76 + 0.68 * 0.33 * -60), CalcolaSMR())
    End Sub

    <Fact>
    Public Sub SmrF3SegueLaDifferenzaDiInclinazioneInGradi()
        Dim f1, f2 As Double
        Dim f3 As Integer
        CalcolaF(False, False, True, 0, 0, 50.0, 45.0, f1, f2, f3)
        Assert.Equal(-5, f3)
        CalcolaF(False, False, True, 0, 0, 60.0, 45.0, f1, f2, f3)
        Assert.Equal(0, f3)
        ' Equal inclinations are fair: −25, as the RMR adjustment for slopes.
        CalcolaF(False, False, True, 0, 0, 45.0, 45.0, f1, f2, f3)
        Assert.Equal(-25, f3)
        CalcolaF(False, False, True, 0, 0, 40.0, 45.0, f1, f2, f3)
        Assert.Equal(-50, f3)
    End Sub

    <Fact>
    Public Sub SpaziaturaDirezioniInclinazioneEAcquaAiBordiDelleClassi()
        ' RMR89 spacing: the 0.4-0.66 branch meets its neighbours at both ends.
        Assert.Equal(10.0, RMR89_CalcolaP3(0.4, True), 2)
        Assert.True(RMR89_CalcolaP3(0.399, True) <= RMR89_CalcolaP3(0.4, True))
        Assert.Equal(12.0, RMR89_CalcolaP3(0.6599, True), 1)
        ' SMR F1: 355° and 5° are 10° apart; F3: a difference of exactly −10° is unfavourable.
        Dim f1, f2 As Double
        Dim f3 As Integer = -99
        CalcolaF(True, False, True, 355.0, 5.0, 35.0, 45.0, f1, f2, f3)
        Assert.Equal(0.68, f1, 6)
        Assert.Equal(-50, f3)
        ' Q: exceptional inflow lowers Q below the dry value (27 · 0.15 = 4.05), and more when it does not decay
        ' (27 · 0.075 = 2.025).
        DatiQ(QSceltaJw.AcEccezzInPiu)
        Assert.Equal(4.05, QCalcola(), 6)
        DatiQ(QSceltaJw.AcEccInMeno)
        Assert.Equal(2.025, QCalcola(), 6)
    End Sub

End Class
