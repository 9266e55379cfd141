' Replacement for the maker's OmniaIS library (not available): drawings of the rock-fall results (a trajectory, the charts of a barrier), written from their callers in src/.
Namespace OmniaIS

    ''' <summary>Draws the results of a GeoCadutaMassi2D analysis into a drawing (model units: cm; charts in m, s and kJ).</summary>
    Public NotInheritable Class GeoCadutaMassi2DDisegnoCad

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Options of DisegnaTraiettoria. CoefficienteLinee and CoefficienteTesti scale the line width
        ''' (extent/1000) and the text height (extent/200); Tratti colours each span by its motion;
        ''' Parziali numbers the events (1, 2, ... as in the report's table); ScalaX is the width/height
        ''' ratio of the energy diagram drawn under the path. The unit options are kept for the caller:
        ''' the drawing is in cm, the diagram in m and kJ.
        ''' </summary>
        Public Class OpzioniTraiettoria
            Public Property UMConvenzioni As UMisConvenzioni
            Public Property UMSistema As UMisSistema
            Public Property CodiceLingua As String = "it"
            Public Property TipoGrafico As GeoCadutaMassi2D.DatiMoto = GeoCadutaMassi2D.DatiMoto.RappresentazioneMoto2D
            Public Property CoefficienteLinee As Double = 1.0
            Public Property CoefficienteTesti As Double = 1.0
            Public Property Tratti As Boolean
            Public Property Parziali As Boolean
            Public Property ScalaX As Double = 5.0
        End Class

        ''' <summary>
        ''' Options of DisegnaGraficoBarriera: the chart (RisultatiImpatto = energy against the height on the
        ''' barrier; SviluppoMotoTempo / SviluppoMotoSpazio = energy of the blocks reaching the barrier
        ''' against time / against x), the size of its frame (drawing units) and the language.
        ''' </summary>
        Public Class OpzioniBarriera
            Public Property TipoGrafico As GeoCadutaMassi2D.DatiMoto = GeoCadutaMassi2D.DatiMoto.RisultatiImpatto
            Public Property Dimensioni As New G2dVettore(400.0, 400.0)
            Public Property CodiceLingua As String = "it"
        End Class

        Private Shared ReadOnly ColoreVolo As Color = Color.RoyalBlue
        Private Shared ReadOnly ColoreVoloRallentato As Color = Color.ForestGreen
        Private Shared ReadOnly ColoreContatto As Color = Color.SaddleBrown

        ''' <summary>
        ''' Trajectory itr on its profile (from modello, or from the model kept by the results when
        ''' modello is Nothing), with the barriers, the events and an energy diagram under it.
        ''' </summary>
        Public Shared Sub DisegnaTraiettoria(dati As GeoCadutaMassi2D.DatiAnalisi, itr As Integer, modello As GeoCadutaMassi2D,
                                             cd As ICadDisegno, opt As OpzioniTraiettoria)
            Dim md As GeoCadutaMassi2D = If(modello, dati.Modello)
            Dim tr As GeoCadutaMassi2D.DatiTraiettoria = dati.DatiTraiettorie(itr)
            Dim en As Boolean = String.Compare(opt.CodiceLingua, "en", True) = 0

            ' the path, sampled span by span
            Dim campioni As New List(Of G2dPunto)
            Dim energie As New List(Of Double)
            Dim tratti As New List(Of G2dPolilinea)
            Dim moti As New List(Of GeoCadutaMassi2D.TipoMoto)
            For j As Integer = 0 To tr.NumeroEventi - 1
                Dim durata As Double = dati.TempoTraiettoria(itr, j)
                Dim pol As New G2dPolilinea
                Dim n As Integer = If(durata > 0.0, Math.Max(10, CInt(Math.Ceiling(durata / 0.02))), 0)
                For k As Integer = 0 To n
                    Dim p As G2dPunto, v As G2dVettore, w, eTr, eRot As Double, iev As Integer
                    dati.PuntoSuTraiettoria(itr, tr(j).Tempo + durata * k / Math.Max(1, n), p, v, w, eTr, eRot, iev)
                    If k = n AndAlso j < tr.NumeroEventi - 1 Then p = tr(j + 1).Punto
                    pol.Aggiungi(p)
                    campioni.Add(p)
                    energie.Add(eTr / 1000.0)
                Next
                If n > 0 Then tratti.Add(pol) : moti.Add(tr(j).Moto1)
            Next

            ' extent of profile and path
            Dim xmin As Double = Double.MaxValue, xmax As Double = Double.MinValue
            Dim zmin As Double = Double.MaxValue, zmax As Double = Double.MinValue
            For i As Integer = 0 To md.Profilo.NumeroVertici - 1
                Dim p As G2dPunto = md.Profilo.Vertice(i)
                xmin = Math.Min(xmin, p.x) : xmax = Math.Max(xmax, p.x) : zmin = Math.Min(zmin, p.y) : zmax = Math.Max(zmax, p.y)
            Next
            For Each p As G2dPunto In campioni
                xmin = Math.Min(xmin, p.x) : xmax = Math.Max(xmax, p.x) : zmin = Math.Min(zmin, p.y) : zmax = Math.Max(zmax, p.y)
            Next
            Dim ext As Double = Math.Max(1.0, Math.Max(xmax - xmin, zmax - zmin))
            Dim spessore As Single = CSng(Math.Max(0.001, ext / 1000.0 * opt.CoefficienteLinee))
            Dim altezza As Single = CSng(Math.Max(0.01, ext / 200.0 * opt.CoefficienteTesti))

            Dim stLinea As CadStileTratto = cd.Stili.AggiungiStileTratto(spessore, False)
            Dim stSpessa As CadStileTratto = cd.Stili.AggiungiStileTratto(3.0F * spessore, False)
            Dim stTesto As CadStileTesto = cd.Stili.AggiungiStileTesto(altezza, "Arial", False)
            Dim srTerreno As CadStileRetino = cd.Stili.AggiungiStileRetino(False)
            srTerreno.UsaRiempimento = True
            srTerreno.Riempimento.Tipo = CadDatiTinta.TipoRetino.Solido
            srTerreno.Riempimento.Colore = Color.Gainsboro
            Dim srPieno As CadStileRetino = cd.Stili.AggiungiStileRetino(False)
            srPieno.UsaRiempimento = True

            ' the ground: the profile closed below its lowest point
            Dim terreno As New G2dPoligono
            For i As Integer = 0 To md.Profilo.NumeroVertici - 1
                terreno.Aggiungi(md.Profilo.Vertice(i))
            Next
            Dim fondo As Double = zmin - 0.05 * ext
            terreno.Aggiungi(New G2dPunto(md.Profilo.Vertice(md.Profilo.NumeroVertici - 1).x, fondo))
            terreno.Aggiungi(New G2dPunto(md.Profilo.Vertice(0).x, fondo))
            cd.AggiungiPoligono(terreno, "", Color.Black, stLinea.Indice, srTerreno.Indice)

            ' barriers
            For b As Integer = 0 To md.NumeroBarriere - 1
                Dim br As GeoCadutaMassi2D.DatiBarriera = md.Barriera(b)
                cd.AggiungiSegmento(br.Punto0, br.Punto1, "", Color.DarkRed, stSpessa.Indice)
                Dim nome As String = If(String.IsNullOrEmpty(br.Nome), String.Format(If(en, "Barrier {0}", "Barriera {0}"), b + 1), br.Nome)
                cd.AggiungiTesto(br.Punto1.Traslato(0.0, 0.5 * altezza), nome, 0.0, G2d.Allineamento.SopraCentro, "", Color.DarkRed, stTesto.Indice)
            Next

            ' the path, by motion when asked
            For i As Integer = 0 To tratti.Count - 1
                Dim c As Color = ColoreVolo
                If opt.Tratti Then
                    If moti(i) = GeoCadutaMassi2D.TipoMoto.VoloRallentato Then c = ColoreVoloRallentato
                    If moti(i) = GeoCadutaMassi2D.TipoMoto.Rototraslazione Then c = ColoreContatto
                End If
                cd.AggiungiPolilinea(tratti(i), "", c, stLinea.Indice)
            Next

            ' the events, numbered when asked
            Dim r As Double = Math.Max(tr.Masso.Diametro / 2.0, 0.25 * altezza)
            For j As Integer = 0 To tr.NumeroEventi - 1
                Dim p As G2dPunto = tr(j).Punto
                cd.AggiungiCerchio(p, r, "", If(j = 0, Color.Black, Color.Red), stLinea.Indice, srPieno.Indice)
                If opt.Parziali Then
                    cd.AggiungiTesto(p.Traslato(0.0, r + 0.3 * altezza), (j + 1).ToString(), 0.0, G2d.Allineamento.SopraCentro, "", Color.Black, stTesto.Indice)
                End If
            Next

            ' the translational energy along x, under the ground
            Dim xs(campioni.Count - 1) As Double, es(campioni.Count - 1) As Double
            Dim x0 As Double = Double.MaxValue, x1 As Double = Double.MinValue
            For i As Integer = 0 To campioni.Count - 1
                xs(i) = campioni(i).x / 100.0
                es(i) = energie(i)
                x0 = Math.Min(x0, campioni(i).x) : x1 = Math.Max(x1, campioni(i).x)
            Next
            If campioni.Count < 2 OrElse x1 - x0 <= 0.0 Then Return
            Dim larghezza As Double = x1 - x0
            Dim dg As New CadDisegniStandard.DatiGrafico
            dg.AsseX = New G2dVettore(larghezza, 0.0)
            dg.AsseY = New G2dVettore(0.0, larghezza / Math.Max(0.1, opt.ScalaX))
            dg.Origine = New G2dPunto(x0, fondo - 6.0 * altezza - dg.AsseY.v)
            dg.NumeroDecimaliX = 1
            dg.NumeroDecimaliY = 2
            dg.Titolo = If(en, "Translational kinetic energy", "Energia cinetica traslazionale")
            dg.TitoloX = "X [m]"
            dg.TitoloY = "E [kJ]"
            Dim serie() As CadDisegniStandard.DatiSerie = {New CadDisegniStandard.DatiSerie(xs, es, ColoreVolo, ColoreVolo, "", 1)}
            DisegnaGrafico(cd, dg, serie, spessore, altezza)
        End Sub

        ''' <summary>A chart of the blocks that reached barrier ibar (see OpzioniBarriera); the results need CalcolaBarriere.</summary>
        Public Shared Sub DisegnaGraficoBarriera(dati As GeoCadutaMassi2D.DatiAnalisi, ibar As Integer, cd As ICadDisegno, opt As OpzioniBarriera)
            Dim rb As GeoCadutaMassi2D.RisultatiBarriera = dati.DatiBarriere(ibar)
            Dim br As GeoCadutaMassi2D.DatiBarriera = rb.Barriera
            Dim en As Boolean = String.Compare(opt.CodiceLingua, "en", True) = 0
            Dim nome As String = If(String.IsNullOrEmpty(br.Nome), String.Format(If(en, "Barrier {0}", "Barriera {0}"), ibar + 1), br.Nome)
            Dim w As Double = Math.Max(1.0, opt.Dimensioni.u), h As Double = Math.Max(1.0, opt.Dimensioni.v)
            Dim altezza As Single = CSng(w / 30.0)
            Dim spessore As Single = CSng(w / 400.0)

            Dim dg As New CadDisegniStandard.DatiGrafico
            dg.Origine = New G2dPunto(0.0, 0.0)
            dg.AsseX = New G2dVettore(w, 0.0)
            dg.AsseY = New G2dVettore(0.0, h)
            dg.NumeroDecimaliX = 2
            dg.NumeroDecimaliY = 2
            dg.TitoloY = "E [kJ]"
            Dim serie As New List(Of CadDisegniStandard.DatiSerie)

            Select Case opt.TipoGrafico
                Case GeoCadutaMassi2D.DatiMoto.SviluppoMotoTempo, GeoCadutaMassi2D.DatiMoto.SviluppoMotoSpazio
                    ' the energy of each block on its way to the barrier, against time or x
                    Dim tempo As Boolean = opt.TipoGrafico = GeoCadutaMassi2D.DatiMoto.SviluppoMotoTempo
                    dg.Titolo = String.Format(If(en, "{0}: energy of the blocks reaching it", "{0}: energia dei blocchi che la raggiungono"), nome)
                    dg.TitoloX = If(tempo, "t [s]", "X [m]")
                    For i As Integer = 0 To rb.NumeroPassaggi - 1
                        Dim ps As GeoCadutaMassi2D.PassaggioBarriera = rb.Passaggio(i)
                        Dim n As Integer = 50
                        Dim xs(n) As Double, es(n) As Double
                        For k As Integer = 0 To n
                            Dim t As Double = ps.Tempo * k / n
                            Dim p As G2dPunto, v As G2dVettore, om, eTr, eRot As Double, iev As Integer
                            dati.PuntoSuTraiettoria(ps.Traiettoria, t, p, v, om, eTr, eRot, iev)
                            xs(k) = If(tempo, t, p.x / 100.0)
                            es(k) = eTr / 1000.0
                        Next
                        ' at the barrier: the energy just before it
                        es(n) = ps.Energia / 1000.0
                        Dim c As Color = If(ps.Impatto, Color.Firebrick, Color.RoyalBlue)
                        serie.Add(New CadDisegniStandard.DatiSerie(xs, es, c, c, "", 1))
                    Next
                    DisegnaGrafico(cd, dg, serie.ToArray(), spessore, altezza)

                Case Else
                    ' energy against the height on the barrier: impacts, fly-overs, the barrier height and E95
                    dg.Titolo = String.Format(If(en, "{0}: impacts", "{0}: impatti"), nome)
                    dg.TitoloX = If(en, "h on the barrier [m]", "h sulla barriera [m]")
                    Dim hBar As Double = br.Altezza / 100.0
                    Dim hMax As Double = hBar, eMax As Double = 0.0
                    For i As Integer = 0 To rb.NumeroPassaggi - 1
                        hMax = Math.Max(hMax, rb.Passaggio(i).Altezza / 100.0)
                        eMax = Math.Max(eMax, rb.Passaggio(i).Energia / 1000.0)
                    Next
                    If eMax <= 0.0 Then eMax = 1.0
                    If hMax <= 0.0 Then hMax = 1.0
                    Dim e95 As Double = rb.Percentile(Function(p) p.Energia, 95.0) / 1000.0
                    serie.Add(New CadDisegniStandard.DatiSerie({hBar, hBar}, {0.0, eMax}, Color.DarkRed, Color.DarkRed, If(en, "barrier height", "altezza barriera"), 1))
                    serie.Add(New CadDisegniStandard.DatiSerie({0.0, hMax}, {e95, e95}, Color.DarkOrange, Color.DarkOrange, "E95", 1))
                    DisegnaGrafico(cd, dg, serie.ToArray(), spessore, altezza)
                    Dim srPieno As CadStileRetino = cd.Stili.AggiungiStileRetino(False)
                    srPieno.UsaRiempimento = True
                    For i As Integer = 0 To rb.NumeroPassaggi - 1
                        Dim ps As GeoCadutaMassi2D.PassaggioBarriera = rb.Passaggio(i)
                        Dim q As New G2dPunto(w * (ps.Altezza / 100.0) / hMax, h * (ps.Energia / 1000.0) / eMax)
                        cd.AggiungiCerchio(q, w / 150.0, "", If(ps.Impatto, Color.Firebrick, Color.RoyalBlue), 0, srPieno.Indice)
                    Next
            End Select
            If rb.NumeroPassaggi = 0 Then
                Dim stt As CadStileTesto = cd.Stili.AggiungiStileTesto(altezza, "Arial", False)
                cd.AggiungiTesto(New G2dPunto(0.5 * w, 0.5 * h), If(en, "No block reaches the barrier", "Nessun blocco raggiunge la barriera"), 0.0,
                                 G2d.Allineamento.Centrato, "", Color.Black, stt.Indice)
            End If
        End Sub

        ''' <summary>A line chart with styles made for it: line width and text height in drawing units.</summary>
        Private Shared Sub DisegnaGrafico(cd As ICadDisegno, dg As CadDisegniStandard.DatiGrafico, serie() As CadDisegniStandard.DatiSerie,
                                          spessore As Single, altezza As Single)
            Dim stAssi As CadStileTratto = cd.Stili.AggiungiStileTratto(spessore, False)
            Dim stSerie As CadStileTratto = cd.Stili.AggiungiStileTratto(1.5F * spessore, False)
            Dim stGriglia As CadStileTratto = cd.Stili.AggiungiStileTratto(0.5F * spessore, False)
            stGriglia.Tratto.Tratteggio = New Single() {5.0F * spessore, 2.5F * spessore}
            Dim sttValori As CadStileTesto = cd.Stili.AggiungiStileTesto(0.8F * altezza, "Arial", False)
            Dim sttTitolo As CadStileTesto = cd.Stili.AggiungiStileTesto(1.2F * altezza, "Arial", False)
            Dim sttAssi As CadStileTesto = cd.Stili.AggiungiStileTesto(altezza, "Arial", False)
            Dim srSfondo As CadStileRetino = cd.Stili.AggiungiStileRetino(False)
            srSfondo.UsaRiempimento = True
            srSfondo.Riempimento.Tipo = CadDatiTinta.TipoRetino.Solido
            srSfondo.Riempimento.Colore = Color.WhiteSmoke
            CadDisegniStandard.DisegnaGrafico(dg, serie, New CadDisegniStandard.DatiPallino() {}, cd, stAssi.Indice, sttValori.Indice, stSerie.Indice,
                                              sttValori.Indice, sttTitolo.Indice, sttAssi.Indice, sttAssi.Indice, stGriglia.Indice, stGriglia.Indice,
                                              stAssi.Indice, srSfondo.Indice)
        End Sub

    End Class

End Namespace
