''' <summary>The start, the new project, the project file and the GeoMassi import.</summary>
Public Class ProgettoTest

    <Fact>
    Public Sub LAvvioSenzaChiaveRifiutaENonApreFinestre()
        ' Finestre is read inside the Using block, while the Utente is still live; only the file
        ' name is checked after it is disposed.
        Using utente As New Utente()
            ' No AvviaDietroLicenza call precedes Main here, unlike the other tests, so the start
            ' runs without it.
            Module1_grc.Main()
            ' The refusal is a message; no main window follows it.
            Assert.NotEmpty(utente.Finestre)
            ' Finestre holds type names, so the main window is looked for by the name of Form1.
            Assert.DoesNotContain(GetType(Form1).Name, utente.Finestre)
        End Using
        ' Nothing after the check ran: no reset gave the project its default name.
        Assert.Equal("", g_dp.NomeFile)
    End Sub

    <Fact>
    Public Sub NuovoProgettoRipristinaIValoriIniziali()
        AvviaDietroLicenza()
        ' Each of these three values differs from its default, so the asserts below show that
        ' ResetTutto restored it.
        cm_vrs_VertNum = 2
        dg_impresa = "altra"
        g_dp.NomeFile = "x.grc"
        ResetTutto()
        Assert.Equal("gr_nuovo.grc", g_dp.NomeFile)
        Assert.Equal("Impresa", dg_impresa)
        Assert.Equal(4, cm_vrs_VertNum)
        Assert.Equal(8, cm_ter_Num)
        Assert.Equal(1, cm_zd_nro)
        Assert.Equal(1, cm_bar_num)
    End Sub

    <Fact>
    Public Sub SalvaEApriRestituisconoIValori()
        AvviaDietroLicenza()
        ' The time includes seconds, so the round trip must keep more than the date.
        Dim data As New Date(2024, 3, 5, 14, 30, 15)
        ' Embedded quotes and a CRLF check that the saved format escapes both and reads them back.
        dg_impresa = "Impresa ""prova""" & vbCrLf & "seconda riga"
        dg_dataril = data
        rmr_p1_scelto = RMRSceltaP1.Tra1E5
        ' The colour is compared through ToArgb because Color equality also compares name and
        ' known-colour state, not just the ARGB value.
        stc_j1_colore = Color.FromArgb(200, 10, 20, 30)
        ' 0.1 + 0.2 is not exactly 0.3 in binary, so the exact comparison needs a full-precision
        ' round trip.
        cm_vrs_VertX(2) = 0.1 + 0.2
        g_dip(7) = 1.0 / 3.0
        cm_usato = True
        Dim nf As String = IO.Path.Combine(CartellaTemporanea(), "progetto.grc")

        FileSalva(nf)
        ' Resetting between saving and opening proves the restored values come from the file.
        ResetTutto()
        Assert.NotEqual(RMRSceltaP1.Tra1E5, rmr_p1_scelto)
        FileApri(nf)

        Assert.Equal("Impresa ""prova""" & vbCrLf & "seconda riga", dg_impresa)
        Assert.Equal(data, dg_dataril)
        Assert.Equal(RMRSceltaP1.Tra1E5, rmr_p1_scelto)
        Assert.Equal(Color.FromArgb(200, 10, 20, 30).ToArgb(), stc_j1_colore.ToArgb())
        Assert.Equal(0.1 + 0.2, cm_vrs_VertX(2))
        Assert.Equal(1.0 / 3.0, g_dip(7))
        Assert.True(cm_usato)
        ' The vertex count was never changed, so the saved reset value of 4 must come back.
        Assert.Equal(4, cm_vrs_VertNum)
    End Sub

    <Fact>
    Public Sub ImportaDaGeoMassiAllAvvio()
        AvviaDietroLicenza()
        Dim dati As New GeoMassi.EstGeoMassiDatiSezione2D
        For Each p In {New G2dPunto(0, 1000), New G2dPunto(1000, 500), New G2dPunto(2000, 0)}
            dati.Profilo.Punto.Add(New GeoMassi.EstGeoMassiDatiPunto2D With {.VertX = p.x, .VertZ = p.y})
        Next
        dati.TipiDiForesta.TipoDiForesta.Add(New GeoMassi.EstGeoMassiDatiForesta With {.Descrizione = "bosco", .Mux = 0.3, .Muy = 0.4, .Muz = 0.2})
        ' X0 = 1500 is halfway between the profile points (1000, 500) and (2000, 0), so the
        ' expected base is 500 − 250 = 250.
        dati.Barriere.Barriera.Add(New GeoMassi.EstGeoMassiDatiBarriera2D With {.X0 = 1500, .X1 = 1500, .Z1 = 550, .Descrizione = "b1"})
        dati.OpzioniCalcolo.ModelloRotoScivolamento = 2
        ' The file goes in g_dp.DirProgra because DatiCmd names it without a folder.
        Dim nf As String = IO.Path.Combine(g_dp.DirProgra, "calroria_gm.tmp")
        Using w As New IO.StreamWriter(nf)
            Dim xs As New XmlSerializer(GetType(GeoMassi.EstGeoMassiDatiSezione2D))
            xs.Serialize(w, dati)
        End Using
        Try
            g_dp.DatiCmd = "fileinp=calroria_gm.tmp"
            FileImportaAvvioProgramma()
        Finally
            IO.File.Delete(nf)
        End Try

        Assert.Equal(3, cm_vrs_VertNum)
        Assert.Equal(500.0, cm_vrs_VertZ(1))
        Assert.Equal(1, cm_for_nro)
        Assert.Equal(0.5, cm_for_mx(0), 12)
        Assert.Equal(1, cm_bar_num)
        ' The barrier base lies on the profile under X0.
        Assert.Equal(250.0, cm_bar_Z0(0), 9)
        ' The imported model 2 is expected as 1, which fixes the mapping between the two
        ' numberings.
        Assert.Equal(1, cm_opz_modrs)
    End Sub

End Class
