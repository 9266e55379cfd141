Imports OmniaIS.GeoCadutaMassi2D

''' <summary>The reports, saved as the program saves them: g_dp.ProgSalvaRelazione with a Crea* builder, the user
''' giving the path in the save dialog; the HTML written is read back.</summary>
Public Class RelazioniTest

    Public Sub New()
        AvviaDietroLicenza()
        cm_cas_fis = True
        ' The report's section flags are not project data: no reset clears them.
        rel_2 = False : rel_3 = False : rel_4 = False : rel_5 = False : rel_6 = False : rel_6_en = False : rel_7 = False
    End Sub

    ''' <summary>Saves the report of the builder through the save dialog and returns the HTML written.</summary>
    Private Shared Function Salva(crea As CreaRelazione) As String
        Dim nf As String = Path.Combine(CartellaTemporanea(), "relazione.html")
        Using New Utente(nf)
            Assert.True(g_dp.ProgSalvaRelazione(New SaveFileDialog, crea, True, True, ""))
        End Using
        Return File.ReadAllText(nf)
    End Function

    ''' <summary>The embedded images in order, as MIME type and picture; each must decode as its MIME type says.</summary>
    Private Shared Function Immagini(html As String) As List(Of Tuple(Of String, Bitmap))
        Dim l As New List(Of Tuple(Of String, Bitmap))
        For Each m As Match In Regex.Matches(html, "data:(image/\w+);base64,([A-Za-z0-9+/=]+)")
            Dim dati As Byte() = Convert.FromBase64String(m.Groups(2).Value)
            Assert.True(dati.Length > 2000)
            Dim bmp As New Bitmap(New MemoryStream(dati))
            If m.Groups(1).Value = "image/png" Then Assert.Equal(Imaging.ImageFormat.Png.Guid, bmp.RawFormat.Guid)
            If m.Groups(1).Value = "image/jpeg" Then Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, bmp.RawFormat.Guid)
            l.Add(Tuple.Create(m.Groups(1).Value, bmp))
        Next
        Return l
    End Function

    ''' <summary>The pixels near a colour, every other column and row.</summary>
    Private Shared Function Pixel(bmp As Bitmap, c As Color) As Integer
        Return PixelVicini(bmp, c, 60, 2)
    End Function

    Private Shared Function Voce(f As Form1, testo As String) As ToolStripItem
        Return f.MainMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = testo)
    End Function

    ''' <summary>The start of a table row with these cells.</summary>
    Private Shared Function Riga(ParamArray celle As String()) As String
        Return "<tr><td>" & String.Join("</td><td>", celle) & "</td>"
    End Function

    <Fact>
    Public Sub RelazioneCadutaMassiDallaFinestraDopoLAnalisi()
        ' The barrier is checked against a MEL of 20 J, below the energy of the blocks that reach it.
        cm_bar_veri(0) = 1
        cm_bar_cat_Mel(0) = 20
        Dim nf As String = Path.Combine(CartellaTemporanea(), "caduta.html")
        Using f1 As New Form1
            f1.Show()
            Voce(f1, "Caduta massi").PerformClick()
            Dim cm As CadutaMassi = Application.OpenForms.OfType(Of CadutaMassi)().Last()
            Try
                ' Both buttons are on the "Analisi / Risultati" tab.
                cm.TabControl1.SelectedTab = cm.TabPage3
                cm.Button5.PerformClick()
                Using New Utente(nf)
                    cm.Button18.PerformClick()
                End Using
            Finally
                cm.Close()
            End Try
        End Using

        Dim html As String = File.ReadAllText(nf)
        Assert.Contains("<h2>Relazione sulla caduta massi</h2>", html)
        Dim tt = cm_cin_rm.DatiTraiettorie
        Dim trattenuti As Integer = Enumerable.Range(0, tt.NumeroTraiettorie).Count(Function(i) tt(i).Arresto = TipoArresto.Barriera)
        Assert.True(trattenuti > 0)
        ' One row a trajectory in the summary, the barrier's largest energy, and its counts: all reach it and hit it.
        Assert.Equal(trattenuti, Regex.Matches(html, "<td>TRATTENUTO DA BARRIERA</td>").Count)
        Assert.Contains(Riga("1", "barriera 1", Math.Round(cm_cin_rm.DatiBarriere.MaxEcin(0) / 1000.0, 3).ToString), html)
        Dim n As String = tt.NumeroTraiettorie.ToString
        Assert.Contains(Riga("1", "barriera 1", n, n, "0", trattenuti.ToString), html)
        ' The barrier table in metres, as the profile table: the default barrier stands at x = 12 m.
        Assert.Contains(Riga("1", "12", (cm_bar_Z0(0) / 100).ToString, "12", (cm_bar_Z1(0) / 100).ToString), html)
        ' The check fails on energy, in red.
        Assert.Contains("Verifica della barriera (UNI 11211-4)", html)
        Assert.Contains("Esito della verifica: <span style=""font-weight: bold; color: #FF0000;"">NON VERIFICATA</span>", html)
        ' The slope, the farthest trajectory, three diagrams along the profile and three of the barrier: JPEG.
        Dim img = Immagini(html)
        Assert.Equal(8, img.Count)
        Assert.All(img, Sub(i) Assert.Equal("image/jpeg", i.Item1))
        Assert.Equal(800, Math.Max(img(0).Item2.Width, img(0).Item2.Height))
    End Sub

    <Fact>
    Public Sub RelazioneTotaleDalMenuConLeSezioniScelte()
        rmr_compilato = True
        rel_2 = True : rel_3 = True : rel_6 = True : rel_7 = True
        calcolaFS()
        EseguiCalcolo(Nothing)
        Dim nf As String = Path.Combine(CartellaTemporanea(), "totale.html")
        Using f1 As New Form1
            f1.Show()
            Using New Utente(nf)
                Voce(f1, "Relazione").PerformClick()
            End Using
        End Using

        Dim html As String = File.ReadAllText(nf)
        ' Header image, title, demo notice, then the chosen sections in their fixed order; no wedge, no seismic.
        Dim pos = {"<img", "<h1>- Relazione -</h1>", "- Versione Demo -", " - &quot;RMR '76&quot;",
                   "<h2>Relazione sulla classificazione mediante l'indice RMR '76", "<h2>Relazione sulla giaciture rilevate</h2>",
                   "<h2>Relazione sulla stabilità per scivolamento piano</h2>", "<h2>Relazione sulla caduta massi</h2>"}.Select(Function(s) html.IndexOf(s)).ToList()
        Assert.DoesNotContain(-1, pos)
        Assert.Equal(pos.OrderBy(Function(p) p), pos)
        Assert.DoesNotContain("Cuneo", html)
        Assert.DoesNotContain("condizioni sismiche", html)
        Assert.DoesNotContain("Q, Barton", html)
        Assert.Contains("per conto del committente Committente.", html)
        ' The header 650 pixels wide, two stereonets of the 100 demo joints, the 2D section, the rock-fall figures.
        Dim img = Immagini(html)
        Assert.Equal(650, img(0).Item2.Width)
        Assert.Equal({"image/jpeg", "image/png", "image/png", "image/jpeg"}, img.Take(4).Select(Function(i) i.Item1))
        Assert.Equal(4 + 8, img.Count)
    End Sub

    <Fact>
    Public Sub RelazioneTotaleInIngleseConLaSolaCadutaMassi()
        rel_6 = True : rel_6_en = True
        cm_bar_veri(0) = 2
        EseguiCalcolo(Nothing)
        Dim html As String = Salva(AddressOf CreaRelazioneTotale)
        Assert.Contains("<h1>- Report -</h1>", html)
        Assert.Contains("<h2>Rock Fall Analysis</h2>", html)
        Assert.Contains("Barrier check (UNI 11211-4)", html)
        Assert.Contains("MEL from the velocity", html)
        Assert.DoesNotContain("Versione Demo", html)
        Assert.DoesNotContain("Relazione sulla caduta massi", html)
    End Sub

    <Fact>
    Public Sub RelazioneClassificazioniConIParametriDelCalcolo()
        rel_2 = True : q_compilato = True : rmr_compilato = True : gsi_compilato = True
        q_jw_scelto = QSceltaJw.AcEccezzInPiu
        rmr_p3_scelto = RMRSceltaP3.Tra0p2E0p6 : gsi_p3_scelto = GSISceltaP3.Tra0p2E0p6
        Dim html As String = Salva(AddressOf CreaRelazioneTotale)
        Assert.Contains("<h2>Relazione sulla classificazione mediante l'indice Q, Barton (1979)</h2>", html)
        Assert.Contains("che decresce col tempo, corrispondente al parametro " & QCalcolaJw().ToString(Globalization.CultureInfo.InvariantCulture), html)
        ' The spacing sentence of RMR and of GSI states the rating they score.
        Assert.Equal(2, Regex.Matches(html, "tra 0.2 e 0.6 m, corrispondente al parametro " & RMRCalcolaP3() & "<").Count)
        Assert.Equal(RMRCalcolaP3(), GSICalcolaP3())
    End Sub

    <Fact>
    Public Sub RelazioneGiacitureConTabellaEStereogrammi()
        g_numgia = 3
        g_nome(0) = "S1" : g_dip(0) = 45 : g_dipdir(0) = 120
        g_nome(1) = "S2" : g_dip(1) = 72.5 : g_dipdir(1) = 310
        g_nome(2) = "S3" : g_dip(2) = 0 : g_dipdir(2) = 0
        fronte_ok = True : g_dip_fronte = 70 : g_dipdir_fronte = 180
        giac_densElab = True
        Dim html As String = Salva(AddressOf CreaRelazioneGiaciture)

        Assert.Contains("<h2>Relazione sulla giaciture rilevate</h2>", html)
        Assert.Contains("Fronte: dip (inclinazione) = 70 ; dipdir (immersione) = 180", html)
        Assert.Equal(4, Regex.Matches(html, "<tr>").Count)
        Assert.Contains(Riga("2", "S2", String.Format("{0:N1}", 72.5), String.Format("{0:N1}", 310.0)), html)
        ' Planes and poles, poles, density: declared Emf, written as PNG, square; the poles in red.
        Dim img = Immagini(html)
        Assert.Equal(3, img.Count)
        Assert.All(img, Sub(i) Assert.Equal("image/png", i.Item1))
        Assert.All(img, Sub(i) Assert.Equal(600, i.Item2.Height))
        Assert.True(Pixel(img(1).Item2, Color.Red) > 20)
        ' Without rel_4 no Markland test follows.
        Assert.DoesNotContain("Markland n°", html)
        ' Without a front none is stated.
        fronte_ok = False : giac_densElab = False
        Assert.DoesNotContain("Fronte:", Salva(AddressOf CreaRelazioneGiaciture))
    End Sub

    <Fact>
    Public Sub RelazioneMarklandUnaFiguraPerTest()
        fronte_ok = True : g_dip_fronte = 70 : g_dipdir_fronte = 180
        g_dip_markI_num = 2
        For i As Integer = 0 To 1
            g_attrito_markI(i) = 30 + 5 * i
            g_dip_markI_1(i) = 50 : g_dipdir_markI_1(i) = 150 + 10 * i
            g_dip_markI_2(i) = 55 : g_dipdir_markI_2(i) = 210
        Next
        Dim html As String = Salva(AddressOf CreaRelazioneMarkland)

        Assert.Contains("<h2>Test di Markland n° 2</h2>", html)
        Assert.Contains("angolo di attrito medio fra le discontinuità meccaniche = 35°", html)
        Assert.Contains("prima discontinuità: dip = 50° ; dip-dir = 160°", html)
        Assert.Contains("<span style=""font-style: italic; color: #FF0000;"">D1</span>", html)
        ' Each figure shows the face, D1 in red, D2 in blue and the friction circle in orange.
        Dim img = Immagini(html)
        Assert.Equal(2, img.Count)
        For Each i In img
            Assert.Equal("image/png", i.Item1)
            Assert.True(Pixel(i.Item2, Color.Red) > 50)
            Assert.True(Pixel(i.Item2, Color.Blue) > 50)
            Assert.True(Pixel(i.Item2, Color.Orange) > 50)
        Next
    End Sub

    <Fact>
    Public Sub RelazioneCuneoMetodoCompleto()
        ' The dry symmetric wedge of CuneoTest: J1 50/150, J2 50/210, face 70/180, flat top 10 m above the toe.
        stc_metodo = 1
        stc_j1_dip = 50 : stc_j1_dipdir = 150 : stc_j2_dip = 50 : stc_j2_dipdir = 210
        stc_jfr_dip = 70 : stc_jfr_dipdir = 180 : stc_js_dip = 0 : stc_js_dipdir = 180
        stc_jtr_presente = 0
        stc_j1_phi = 30 : stc_j2_phi = 30 : stc_j1_coe = 0 : stc_j2_coe = 0
        Dim c = {-1047.784324, 363.970234, 1000, 0, 968.908796, 1000, 0, 968.908796, 1000,
                 0, 968.908796, 1000, 1047.784324, 363.970234, 1000, 0, 0, 0}
        For i As Integer = 1 To 6
            stc_bcn_bloc(i) = New G3dPunto(c(3 * i - 3), c(3 * i - 2), c(3 * i - 1))
        Next
        stc_volume = 211281713.98
        FsCuneoCompleto(1500, 0)
        Dim html As String = Salva(AddressOf CreaRelazioneCuneo3D)

        Assert.Contains("<h2>Relazione sulla stabilità del Cuneo di Roccia</h2>", html)
        Assert.Contains("&quot;Metodo Completo&quot;", html)
        Assert.Contains(Riga("<span style=""font-style: italic;"">J2</span> (seconda discontinuità)", "50", "210"), html)
        ' Below the minimum of 1.3: in red.
        Assert.True(stc_fs_compl_3 < st3d_coeff_fsmin)
        Assert.Contains("<span style=""font-style: italic; color: #FF0000;"">- fattore di sicurezza = " & Math.Round(stc_fs_compl_3, 3).ToString & "</span>", html)
        ' No view of the block was rendered: no image.
        Assert.DoesNotContain("<img", html)
    End Sub

    <Fact>
    Public Sub RelazioneCuneoSemplificatoSenzaLeVisteDelBlocco()
        ' The sample data use the simplified method, whose report names the four views without checking them.
        GeneraDatiEsempio_Cuneo3D()
        FsCuneoSemplificato(90, stc_phi, 134.958, 45.905)
        Dim html As String = Salva(AddressOf CreaRelazioneCuneo3D)
        Assert.Contains("&quot;Metodo Semplificato&quot;", html)
        Assert.Contains("- fattore di sicurezza = " & Math.Round(stc_fs_sempl, 3).ToString, html)
        Assert.DoesNotContain("<img", html)
    End Sub

    <Fact>
    Public Sub RelazioneStabilita2DDopoIlCalcolo()
        Assert.DoesNotContain("<h2>", Salva(AddressOf CreaRelazioneStabilita2D))
        SSM1_Si = True : SSm1_kh = 0.1 : SSm1_kv = 0.05
        calcolaFS()
        Dim html As String = Salva(AddressOf CreaRelazioneStabilita2D)

        Assert.Contains("<h2>Relazione sulla stabilità per scivolamento piano</h2>", html)
        Assert.Contains("- inclinazione del piano di scivolamento = 45°", html)
        Assert.Contains("- altezza dell'acqua nel giunto di trazione = " & st2d_Zw.ToString & " cm", html)
        Assert.Contains("- fs = " & Math.Round(st2d_fs, 2).ToString & " &lt; 1.3 (Non Verificato)", html)
        Assert.Contains("- fs (kv giù) = " & Math.Round(st2d_fs_ssm_kvGiu, 2).ToString & " &lt; 1.3", html)
        ' The section, declared JPG.
        Dim img = Immagini(html)
        Assert.Equal(1, img.Count)
        Assert.Equal("image/jpeg", img(0).Item1)
        Assert.Equal(800, Math.Max(img(0).Item2.Width, img(0).Item2.Height))
    End Sub

    <Fact>
    Public Sub RelazioneSismaConCategorieECoefficienti()
        SSM1_CatSott = Sisma_CatSott.cat_sottosuolo_D
        SSM1_CatTopo = Sisma_CatTopo.categoria_T3
        SSm1_kh = 0.123456 : SSm1_kv = 0.061728
        Dim html As String = Salva(AddressOf CreaRelazioneSisma)
        Assert.Contains("- categoria di sottosuolo = cat sottosuolo D", html)
        Assert.Contains("- categoria topografica = categoria T3", html)
        Assert.Contains("- kh = " & (0.1235).ToString, html)
        Assert.Contains("- kv = " & (0.0617).ToString, html)
    End Sub

    <Fact>
    Public Sub AnnullandoIlSalvataggioNonSiScriveNulla()
        Dim d As String = CartellaTemporanea()
        Dim dlg As New SaveFileDialog With {.InitialDirectory = d, .FileName = Path.Combine(d, "relazione.html")}
        Using utente As New Utente(CType(Nothing, String))
            Assert.False(g_dp.ProgSalvaRelazione(dlg, AddressOf CreaRelazioneSisma, True, True, ""))
            Assert.NotEmpty(utente.Finestre)
        End Using
        Assert.Empty(Directory.GetFiles(d))
    End Sub

End Class
