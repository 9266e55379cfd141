' Replacement for the maker's OmniaIS library (not available): standard drawings (line charts drawn into a drawing), written from their callers in src/.
Namespace OmniaIS

    Public NotInheritable Class CadDisegniStandard

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The frame of a chart: Origine is its lower-left corner in drawing units; AsseX and AsseY are
        ''' its two sides (their lengths are the chart's width and height). The data X range is laid along
        ''' AsseX from Origine, the Y range (from 0, or the lowest value when negative) along AsseY.
        ''' NumeroDecimali* are the decimals of the axis values; ValoriIntermedi* = also label the round
        ''' values between the two ends. PuntiNotevoli is not drawn.
        ''' </summary>
        Public Class DatiGrafico
            Public Origine As G2dPunto
            Public AsseX As G2dVettore
            Public AsseY As G2dVettore
            Public NumeroDecimaliX As Integer = 2
            Public NumeroDecimaliY As Integer = 2
            Public ValoriIntermediX As Boolean = True
            Public ValoriIntermediY As Boolean = True
            Public Titolo As String = ""
            Public TitoloX As String = ""
            Public TitoloY As String = ""
            Public PuntiNotevoli As Boolean
        End Class

        ''' <summary>A data series: its points, the line colour (colore1), the legend colour (colore2), its name, and its kind n (1 = a line, the only kind).</summary>
        Public Class DatiSerie
            Friend ReadOnly X As Double()
            Friend ReadOnly Y As Double()
            Friend ReadOnly Colore1 As Color
            Friend ReadOnly Colore2 As Color
            Friend ReadOnly Nome As String

            Public Sub New(x() As Double, y() As Double, colore1 As Color, colore2 As Color, nome As String, n As Integer)
                Me.X = If(x, New Double() {})
                Me.Y = If(y, New Double() {})
                Me.Colore1 = colore1
                Me.Colore2 = colore2
                Me.Nome = nome
            End Sub
        End Class

        ''' <summary>A marked point; no caller gives any, so none is drawn.</summary>
        Public Class DatiPallino
        End Class

        ''' <summary>
        ''' Draws a line chart into dis with the given style indices: stAssi the frame, sttValori the axis
        ''' values, stSerie the series lines, sttLegenda the series names, sttTitolo the title,
        ''' sttTitoloX/sttTitoloY the axis titles, stGrigliaX/stGrigliaY the grid lines at the X/Y values,
        ''' stPallini the marked points (none are given), srSfondo the background of the frame.
        ''' </summary>
        Public Shared Sub DisegnaGrafico(dg As DatiGrafico, serie() As DatiSerie, pallini() As DatiPallino, dis As ICadDisegno,
                                         stAssi As Integer, sttValori As Integer, stSerie As Integer, sttLegenda As Integer,
                                         sttTitolo As Integer, sttTitoloX As Integer, sttTitoloY As Integer,
                                         stGrigliaX As Integer, stGrigliaY As Integer, stPallini As Integer, srSfondo As Integer)
            If serie Is Nothing Then serie = New DatiSerie() {}

            ' data ranges
            Dim xmin As Double = Double.PositiveInfinity, xmax As Double = Double.NegativeInfinity
            Dim ymin As Double = 0.0, ymax As Double = Double.NegativeInfinity
            For Each s As DatiSerie In serie
                For i As Integer = 0 To Math.Min(s.X.Length, s.Y.Length) - 1
                    xmin = Math.Min(xmin, s.X(i)) : xmax = Math.Max(xmax, s.X(i))
                    ymin = Math.Min(ymin, s.Y(i)) : ymax = Math.Max(ymax, s.Y(i))
                Next
            Next
            If Double.IsInfinity(xmin) Then xmin = 0.0 : xmax = 1.0
            If Double.IsInfinity(ymax) Then ymax = 1.0
            If xmax <= xmin Then xmax = xmin + 1.0
            If ymax <= ymin Then ymax = ymin + 1.0

            Dim o As G2dPunto = dg.Origine
            Dim ax As G2dVettore = dg.AsseX, ay As G2dVettore = dg.AsseY
            Dim lx As Double = ax.Modulo, ly As Double = ay.Modulo
            If lx = 0 OrElse ly = 0 Then Return
            Dim ux As G2dVettore = ax * (1.0 / lx), uy As G2dVettore = ay * (1.0 / ly)
            Dim angX As Double = Math.Atan2(ax.v, ax.u) * 180.0 / Math.PI
            Dim P As Func(Of Double, Double, G2dPunto) = Function(t As Double, u As Double) o + ax * t + ay * u

            Dim hv As Double = dis.Stili.Testi.Stile(sttValori).Testo.Altezza
            Dim hl As Double = dis.Stili.Testi.Stile(sttLegenda).Testo.Altezza
            Dim ht As Double = dis.Stili.Testi.Stile(sttTitolo).Testo.Altezza
            Dim htx As Double = dis.Stili.Testi.Stile(sttTitoloX).Testo.Altezza
            Dim hty As Double = dis.Stili.Testi.Stile(sttTitoloY).Testo.Altezza

            ' background and frame
            Dim fondo As New G2dPoligono
            fondo.Aggiungi(P(0, 0)) : fondo.Aggiungi(P(1, 0)) : fondo.Aggiungi(P(1, 1)) : fondo.Aggiungi(P(0, 1))
            dis.AggiungiPoligono(fondo, "", Color.Black, stAssi, srSfondo)

            ' X values and grid
            Dim formX As String = "F" & Math.Max(0, dg.NumeroDecimaliX).ToString()
            For Each v As Double In Valori(xmin, xmax, dg.ValoriIntermediX)
                Dim t As Double = (v - xmin) / (xmax - xmin)
                If t > 0.0 AndAlso t < 1.0 Then dis.AggiungiSegmento(P(t, 0), P(t, 1), "", Color.Gray, stGrigliaX)
                dis.AggiungiTesto(P(t, 0) - uy * (0.5 * hv), v.ToString(formX), angX,
                                  New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sotto), "", Color.Black, sttValori)
            Next

            ' Y values and grid
            Dim formY As String = "F" & Math.Max(0, dg.NumeroDecimaliY).ToString()
            Dim larghezzaY As Integer = 0
            For Each v As Double In Valori(ymin, ymax, dg.ValoriIntermediY)
                Dim u As Double = (v - ymin) / (ymax - ymin)
                If u > 0.0 AndAlso u < 1.0 Then dis.AggiungiSegmento(P(0, u), P(1, u), "", Color.Gray, stGrigliaY)
                Dim testo As String = v.ToString(formY)
                larghezzaY = Math.Max(larghezzaY, testo.Length)
                dis.AggiungiTesto(P(0, u) - ux * (0.6 * hv), testo, angX,
                                  New G2d.Allineamento(G2d.AllinOriz.Destra, G2d.AllinVert.Centro), "", Color.Black, sttValori)
            Next

            ' series
            For Each s As DatiSerie In serie
                Dim n As Integer = Math.Min(s.X.Length, s.Y.Length)
                If n = 0 Then Continue For
                Dim pol As New G2dPolilinea
                For i As Integer = 0 To n - 1
                    pol.Aggiungi(P((s.X(i) - xmin) / (xmax - xmin), (s.Y(i) - ymin) / (ymax - ymin)))
                Next
                dis.AggiungiPolilinea(pol, "", s.Colore1, stSerie)
            Next

            ' legend, in the upper right corner
            Dim k As Integer = 0
            For Each s As DatiSerie In serie
                If String.IsNullOrEmpty(s.Nome) Then Continue For
                dis.AggiungiTesto(P(1, 1) - ux * (0.5 * hl) - uy * (0.5 * hl + k * 1.8 * hl), s.Nome, angX,
                                  New G2d.Allineamento(G2d.AllinOriz.Destra, G2d.AllinVert.Sotto), "", s.Colore2, sttLegenda)
                k += 1
            Next

            ' titles
            If Not String.IsNullOrEmpty(dg.Titolo) Then
                dis.AggiungiTesto(P(0.5, 1) + uy * (0.5 * ht), dg.Titolo, angX,
                                  New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sopra), "", Color.Black, sttTitolo)
            End If
            If Not String.IsNullOrEmpty(dg.TitoloX) Then
                dis.AggiungiTesto(P(0.5, 0) - uy * (2.2 * hv + 0.5 * htx), dg.TitoloX, angX,
                                  New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sotto), "", Color.Black, sttTitoloX)
            End If
            If Not String.IsNullOrEmpty(dg.TitoloY) Then
                ' turned a quarter: "above" in its reading direction is away from the axis values
                dis.AggiungiTesto(P(0, 0.5) - ux * (0.6 * hv + 0.6 * hv * larghezzaY + 0.8 * hty), dg.TitoloY, angX + 90.0,
                                  New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sopra), "", Color.Black, sttTitoloY)
            End If
        End Sub

        ''' <summary>The two ends and, when asked, the round values strictly between them (about five steps).</summary>
        Private Shared Function Valori(v0 As Double, v1 As Double, intermedi As Boolean) As List(Of Double)
            Dim r As New List(Of Double)
            r.Add(v0)
            If intermedi Then
                Dim grezzo As Double = (v1 - v0) / 5.0
                Dim p As Double = Math.Pow(10.0, Math.Floor(Math.Log10(grezzo)))
                Dim passo As Double = p
                For Each f As Double In {1.0, 2.0, 5.0, 10.0}
                    passo = f * p
                    If passo >= grezzo Then Exit For
                Next
                Dim n0 As Double = Math.Ceiling(v0 / passo), n1 As Double = Math.Floor(v1 / passo)
                If n1 - n0 <= 50 Then
                    For i As Integer = 0 To CInt(n1 - n0)
                        Dim v As Double = (n0 + i) * passo
                        If v > v0 + 0.3 * passo AndAlso v < v1 - 0.3 * passo Then r.Add(v)
                    Next
                End If
            End If
            r.Add(v1)
            Return r
        End Function

    End Class

End Namespace
