' Tests of the rock-fall analysis. Each test starts from the program's reset state, rewrites parts
' of the shared cm_ globals (profile, release zones, terrain, forests, barriers, options), runs
' EseguiCalcolo and checks the trajectories left in cm_cin_rm.DatiTraiettorie. Profilo and
' MassoSingolo overwrite whole groups of those globals. QuotaProfilo interpolates the profile for
' the checks. Because all of this state is global, the tests must not run in parallel.
Imports OmniaIS.GeoCadutaMassi2D

''' <summary>The rock-fall analysis as "Avvia analisi" runs it: EseguiCalcolo on the cm_ data.</summary>
Public Class CadutaMassiCalcoloTest

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test starts from the ResetTutto data
    ''' rather than from what the previous test left.
    ''' </summary>
    Public Sub New()
        AvviaDietroLicenza()
        ' A fixed seed makes every run of a test the same.
        cm_cas_fis = True
    End Sub

    ''' <summary>The profile height under x.</summary>
    Private Shared Function QuotaProfilo(x As Double) As Double
        ' Linear interpolation on the first segment whose x range contains x. With vertices (0,
        ' 1500) and (600, 700), x = 300 gives 1500 + 300/600 * (700 - 1500) = 1100.
        For j As Integer = 0 To cm_vrs_VertNum - 2
            If x >= cm_vrs_VertX(j) AndAlso x <= cm_vrs_VertX(j + 1) Then
                Return cm_vrs_VertZ(j) + (x - cm_vrs_VertX(j)) / (cm_vrs_VertX(j + 1) - cm_vrs_VertX(j)) * (cm_vrs_VertZ(j + 1) - cm_vrs_VertZ(j))
            End If
        Next
        ' NaN outside the profile makes the caller's "y >= height" comparison false, so an event
        ' past either end fails the check.
        Return Double.NaN
    End Function

    Private Shared Sub Profilo(ParamArray xz As Double())
        ' Values are read as (x, z) pairs; an odd trailing value is dropped by the integer
        ' division. Each vertex's terrain and forest index is reset to 0, so indexes from the
        ' default data do not carry over.
        cm_vrs_VertNum = xz.Length \ 2
        For j As Integer = 0 To cm_vrs_VertNum - 1
            cm_vrs_VertX(j) = xz(2 * j) : cm_vrs_VertZ(j) = xz(2 * j + 1) : cm_vrs_PunTer(j) = 0 : cm_vrs_PunFor(j) = 0
        Next
    End Sub

    ''' <summary>One block released at (x, z) with a horizontal speed, no scatter, no barrier.</summary>
    Private Shared Sub MassoSingolo(x As Double, z As Double, vh As Double)
        ' Equal end points shrink zone 0 to a single release point. Barriers, scatter and the
        ' terrain's Sr are also cleared.
        cm_zd_nro = 1
        cm_zd_tipo(0) = 0
        cm_zd_X0(0) = x : cm_zd_Z0(0) = z : cm_zd_X1(0) = x : cm_zd_Z1(0) = z
        cm_zd_di_num(0) = 1
        cm_zd_di_velH(0) = vh : cm_zd_di_velV(0) = 0
        cm_bar_num = 0
        cm_opz_scarto = 0
        cm_ter_Sr(0) = 0
    End Sub

    ''' <summary>Checks what every trajectory must show: it starts in a release zone, stays on or above the
    ''' profile, loses energy at each ground impact and ends for a stated reason.</summary>
    Private Shared Sub ControllaTraiettorie()
        Assert.NotNull(cm_cin_rm)
        Dim tt = cm_cin_rm.DatiTraiettorie
        Assert.True(tt.NumeroTraiettorie > 0)
        For i As Integer = 0 To tt.NumeroTraiettorie - 1
            Dim tr = tt(i)
            Dim p0 = tr(0).Punto
            ' The first point must lie within the x span of some release zone, with a 0.001
            ' tolerance.
            Assert.Contains(Enumerable.Range(0, cm_zd_nro), Function(z) p0.x >= Math.Min(cm_zd_X0(z), cm_zd_X1(z)) - 0.001 AndAlso p0.x <= Math.Max(cm_zd_X0(z), cm_zd_X1(z)) + 0.001)
            For j As Integer = 0 To tr.NumeroEventi - 1
                Dim ev = tr(j)
                Assert.True(ev.Punto.y >= QuotaProfilo(ev.Punto.x) - 0.01, String.Format("traiettoria {0} evento {1} sotto il profilo", i, j))
                ' Only ground impacts are checked for energy loss. The 1e-6 tolerance allows for
                ' rounding.
                If ev.Tipo = TipoEvento.Terreno Then Assert.True(ev.EnergiaTr1 <= ev.EnergiaTr0 + 0.000001)
            Next
            Assert.NotEqual(TipoArresto.Nessuno, tr.Arresto)
        Next
    End Sub

    <Fact>
    Public Sub AnalisiDeiDatiDiDefault()
        EseguiCalcolo(Nothing)
        ControllaTraiettorie()
        ' The default data release one trajectory per block of zone 0.
        Assert.Equal(cm_zd_di_num(0), cm_cin_rm.DatiTraiettorie.NumeroTraiettorie)
        ' The barrier at 1200 holds what reaches it; nothing goes past it.
        For i As Integer = 0 To cm_cin_rm.DatiTraiettorie.NumeroTraiettorie - 1
            Dim tr = cm_cin_rm.DatiTraiettorie(i)
            Assert.True(tr(tr.NumeroEventi - 1).Punto.x <= 1200.001)
        Next
        Assert.True(cm_usato)
    End Sub

    <Fact>
    Public Sub AnalisiConDueZoneUnaForestaEUnaBarriera()
        Profilo(0, 1500, 600, 700, 1400, 300, 2400, 0, 3500, 0)
        ' The terrain index is set per vertex, so it applies to the segment that starts there.
        ' Forest 1 covers the segment from (1400, 300).
        cm_vrs_PunTer(1) = 3 : cm_vrs_PunTer(2) = 5
        cm_vrs_PunFor(2) = 1
        cm_for_hz(1) = 1500 : cm_for_mx(1) = 0.05 : cm_for_my(1) = 0.05
        cm_zd_nro = 2
        For z As Integer = 0 To 1
            cm_zd_tipo(z) = 1 : cm_zd_di_num(z) = 8 : cm_zd_di_d(z) = 60 : cm_zd_di_pv(z) = 0.0026
            cm_zd_di_velH(z) = 100 : cm_zd_di_velV(z) = 0
        Next
        cm_zd_X0(0) = 50 : cm_zd_Z0(0) = 1600 : cm_zd_X1(0) = 150 : cm_zd_Z1(0) = 1600
        cm_zd_X0(1) = 700 : cm_zd_Z0(1) = 800 : cm_zd_X1(1) = 800 : cm_zd_Z1(1) = 800
        cm_bar_num = 1
        cm_bar_X0(0) = 3000 : cm_bar_Z0(0) = 0 : cm_bar_X1(0) = 3000 : cm_bar_Z1(0) = 400

        EseguiCalcolo(Nothing)

        ControllaTraiettorie()
        Dim tt = cm_cin_rm.DatiTraiettorie
        ' 16 = 2 zones × 8 blocks each.
        Assert.Equal(16, tt.NumeroTraiettorie)
        ' Both zones release blocks.
        Assert.Contains(Enumerable.Range(0, 16), Function(i) tt(i)(0).Punto.x < 200)
        Assert.Contains(Enumerable.Range(0, 16), Function(i) tt(i)(0).Punto.x > 600)
    End Sub

    <Fact>
    Public Sub SenzaRestituzioneIlMassoSiFermaAlPrimoImpatto()
        Profilo(0, 0, 5000, 0)
        MassoSingolo(500, 500, 300)
        cm_ter_Rn(0) = 0 : cm_ter_Rt(0) = 0
        EseguiCalcolo(Nothing)

        Dim tr = cm_cin_rm.DatiTraiettorie(0)
        ' A free fall of 500 cm at g = 981 cm/s² takes sqrt(1000/981) ≈ 1.0096 s. The horizontal
        ' position is then 500 + 300 × 1.0096 ≈ 802.9 cm.
        Dim tImpatto As Double = Math.Sqrt(2 * 500 / 981.0)
        Assert.Equal(tImpatto, tr(1).Tempo, 2)
        Assert.Equal(500 + 300 * tImpatto, tr(1).Punto.x, 0)
        ' With Rn and Rt at 0 the block keeps no speed after impact, so its last point is the
        ' impact point.
        Assert.Equal(tr(1).Punto.x, tr(tr.NumeroEventi - 1).Punto.x, 3)
        Assert.Contains(tr.Arresto, {TipoArresto.VelocitaMinima, TipoArresto.EnergiaMinima})
    End Sub

    <Fact>
    Public Sub ConLoStessoSemeDueAnalisiCoincidono()
        ' Scatter is on, so the origins depend on the seed. The same seed must reproduce event 2
        ' of trajectory 3, and another seed must move it.
        cm_opz_scarto = 2
        cm_cas_sem = 7
        EseguiCalcolo(Nothing)
        Dim primo = cm_cin_rm.DatiTraiettorie(3)(2).Punto
        EseguiCalcolo(Nothing)
        Assert.Equal(primo.x, cm_cin_rm.DatiTraiettorie(3)(2).Punto.x)
        cm_cas_sem = 8
        EseguiCalcolo(Nothing)
        Assert.NotEqual(primo.x, cm_cin_rm.DatiTraiettorie(3)(2).Punto.x)
    End Sub

    <Fact>
    Public Sub UnaBarrieraAnelasticaFermaOgniMassoPrimaDiLei()
        cm_opz_scarto = 2
        ' 200 scattered blocks make it likely that some of them reach the default barrier.
        cm_zd_di_num(0) = 200
        cm_bar_tipo = 0
        EseguiCalcolo(Nothing)
        Dim tt = cm_cin_rm.DatiTraiettorie
        For i As Integer = 0 To tt.NumeroTraiettorie - 1
            For j As Integer = 0 To tt(i).NumeroEventi - 1
                Assert.True(tt(i)(j).Punto.x <= cm_bar_X0(0) + 0.001)
            Next
        Next
        Assert.Contains(Enumerable.Range(0, tt.NumeroTraiettorie), Function(i) tt(i).Arresto = TipoArresto.Barriera)
    End Sub

    <Fact>
    Public Sub LArrestoPerSolaEnergiaOPerSolaVelocita()
        Profilo(0, 0, 5000, 0)
        ' The block starts 1 cm above flat ground at 500 cm/s, so it soon slides along it. δ = 30°
        ' slows it until the chosen stop rule ends it.
        MassoSingolo(100, 1, 500)
        cm_ter_De(0) = 30

        cm_opz_risStop = 1 : cm_opz_risStop_en = 5
        EseguiCalcolo(Nothing)
        Assert.Equal(TipoArresto.EnergiaMinima, cm_cin_rm.DatiTraiettorie(0).Arresto)
        Dim xEnergia As Double = cm_cin_rm.DatiTraiettorie(0)(cm_cin_rm.DatiTraiettorie(0).NumeroEventi - 1).Punto.x

        cm_opz_risStop = 0 : cm_opz_risStop_vel = 100
        EseguiCalcolo(Nothing)
        Assert.Equal(TipoArresto.VelocitaMinima, cm_cin_rm.DatiTraiettorie(0).Arresto)
        Dim xVelocita As Double = cm_cin_rm.DatiTraiettorie(0)(cm_cin_rm.DatiTraiettorie(0).NumeroEventi - 1).Punto.x
        Assert.NotEqual(xEnergia, xVelocita)
    End Sub

    <Fact>
    Public Sub OriginiEnergiaBarriereEForesteNeiCasiLimite()
        ' Scattered origins on a release line are random, not at a fixed step along it.
        cm_zd_X0(0) = 0 : cm_zd_X1(0) = 400 : cm_zd_Z0(0) = 1050 : cm_zd_Z1(0) = 1050
        cm_opz_scarto = 1
        EseguiCalcolo(Nothing)
        Dim tt = cm_cin_rm.DatiTraiettorie
        ' The step between consecutive origins is taken modulo the 400 cm line and made
        ' non-negative. Origins at 350 then 50 give ((50 - 350) Mod 400 + 400) Mod 400 = 100. More
        ' than one distinct step means the spacing is not fixed.
        Dim passi = Enumerable.Range(0, tt.NumeroTraiettorie - 1).Select(Function(i) Math.Round(((tt(i + 1)(0).Punto.x - tt(i)(0).Punto.x) Mod 400 + 400) Mod 400)).Distinct()
        Assert.True(passi.Count() > 1)

        ' Sliding with "Simula rotol.": an 80 cm block from rest on a 45° face with δ 5° gains no energy.
        Profilo(0, 2000, 2000, 0, 5000, 0)
        MassoSingolo(200, 1800, 0)
        cm_zd_di_d(0) = 80 : cm_ter_De(0) = 5 : cm_opz_modrs = 0 : cm_opz_modrs0_sr = True
        EseguiCalcolo(Nothing)
        Dim m As Double = cm_cin_rm.DatiTraiettorie(0).Masso.Massa
        For t As Double = 0.1 To cm_cin_rm.DatiTraiettorie(0)(1).Tempo Step 0.1
            Dim p As G2dPunto, v As G2dVettore, w, eTr, eRot As Double, iev As Integer
            cm_cin_rm.PuntoSuTraiettoria(0, t, p, v, w, eTr, eRot, iev)
            ' The drop in cm is divided by 100 to get metres, so with mass in kg the bound is in
            ' J. eRot > 0 shows that rolling is simulated.
            Assert.True(eRot > 0 AndAlso eTr + eRot <= m * 9.81 * (1800 - p.y) / 100 + 0.001)
        Next

        ' A rebound on an elastic barrier records the barrier's Rn and Rt, not the ground's.
        Profilo(0, 0, 5000, 0)
        ' Flying 200 cm at 1000 cm/s takes 0.2 s, and the block falls 0.5 × 981 × 0.04 ≈ 19.6 cm
        ' in that time. It therefore strikes the 400 cm barrier at about 280 cm, before reaching
        ' the ground.
        MassoSingolo(1300, 300, 1000)
        cm_ter_Rn(0) = 0.3 : cm_ter_Rt(0) = 0.7
        cm_bar_num = 1 : cm_bar_tipo = 1 : cm_bar_Rn = 1 : cm_bar_Rt = 1
        cm_bar_X0(0) = 1500 : cm_bar_Z0(0) = 0 : cm_bar_X1(0) = 1500 : cm_bar_Z1(0) = 400
        EseguiCalcolo(Nothing)
        Dim urto = cm_cin_rm.DatiTraiettorie(0)(1)
        Assert.Equal(TipoEvento.Barriera, urto.Tipo)
        Assert.Equal({1.0, 1.0}, {urto.ParamRn, urto.ParamRt})

        ' A block entering a forest band at a profile vertex gets the event of the segment it enters.
        Profilo(0, 0, 1000, 0, 3000, 0)
        cm_vrs_PunFor(1) = 1 : cm_for_hz(1) = 500
        ' The block reaches x = 1000 after 0.4 s, having fallen about 78.5 cm. That puts it at
        ' about 221.5 cm, inside the 500 cm forest band that begins at vertex 1.
        MassoSingolo(800, 300, 500)
        EseguiCalcolo(Nothing)
        Dim bosco = cm_cin_rm.DatiTraiettorie(0)(1)
        Assert.Equal(TipoEvento.Forza, bosco.Tipo)
        Assert.Equal(1000.0, bosco.Punto.x, 3)
        Assert.Equal(1, bosco.IndiceA)
    End Sub

End Class
