' Replacement for the maker's OmniaIS library (not available): the base class of custom drawing elements and the figures a drawing holds, written from their callers in src/.
Namespace OmniaIS

    ''' <summary>
    ''' A custom drawing element. The drawing calls DisegnaElemento to paint it (and to measure it and
    ''' to record it for DXF); HaLimiti(False) says whether it counts for the extent of the drawing, and
    ''' Limiti its box. PcNum/PcVal are its grips; CtrMiniCad's node dragging moves them through
    ''' PcImposta (pdef False while moving, True for the final position).
    ''' </summary>
    Public MustInherit Class CadElemento

        Public MustOverride Property Colore() As System.Drawing.Color
        Public MustOverride Property Allineamento() As G2d.Allineamento
        Public MustOverride ReadOnly Property Nome() As String
        ''' <summary>Whether the element has limits (fog = asked in sheet units rather than model units).</summary>
        Public MustOverride ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean

        Public MustOverride Function StileUsa(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer) As Boolean
        Public MustOverride Sub StileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer, ByVal ind_nuovo As Integer)
        Public MustOverride Sub StileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)

        ''' <summary>Number of control points (grips).</summary>
        Public MustOverride ReadOnly Property PcNum() As Integer
        Public MustOverride ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
        ''' <summary>Moves control point i to pc; pdef False = preview while dragging, True = final. False when refused.</summary>
        Public MustOverride Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        ''' <summary>Number of midpoint grips.</summary>
        Public MustOverride ReadOnly Property PmNum() As Integer
        Public MustOverride ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
        Public MustOverride ReadOnly Property PtRot() As G2dPunto
        Public MustOverride ReadOnly Property PtRotAttivo() As Boolean
        Public MustOverride Function PtRotImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        Public MustOverride ReadOnly Property PtTra() As G2dPunto
        Public MustOverride ReadOnly Property PtTraAttivo() As Boolean
        Public MustOverride Function PtTraImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean

        ''' <summary>The box in model units.</summary>
        Public MustOverride Function Limiti() As G2dRett
        ''' <summary>The box in sheet units (through tr_rf).</summary>
        Public MustOverride Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett

        ''' <summary>Information as |key=value| text.</summary>
        Public MustOverride ReadOnly Property InfoStringa() As String

        ''' <summary>Information about the element at the sheet point pf; by default the same as InfoStringa.</summary>
        Public Overridable Function InfoStringaPunto(ByRef pf As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As String
            Return InfoStringa
        End Function

        ''' <summary>Distance from the sheet point p0, in sheet units.</summary>
        Public MustOverride Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double

        Protected MustOverride Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)

        Public MustOverride Function Interseca(ByVal lin As IG2dLinea) As Boolean
        Public MustOverride Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
        Public MustOverride Function Interseca(ByVal ele As CadElemento) As Boolean
        Public MustOverride Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
        Public MustOverride Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Boolean
        Public MustOverride Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Integer
        Public MustOverride Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        Public MustOverride Sub Trasforma(ByVal tr As G2dTrasf)
        Public MustOverride Function Clone() As CadElemento

        ''' <summary>The drawing's entry point to the protected DisegnaElemento.</summary>
        Friend Sub Disegna(dis As WGdiDisegnatore, tr_rf As G2dTrasf, tr_fd As G2dTrasf, ist As CadInsStili, opzd As Cad.OpzDisegno)
            DisegnaElemento(dis, tr_rf, tr_fd, ist, opzd)
        End Sub
    End Class

    ' ------------------------------------------------------------------ the figures held by a layer

    ''' <summary>A figure of a layer; style indices are resolved when it is drawn.</summary>
    Friend MustInherit Class CadOggetto
        Friend ReadOnly Colore As Color

        Protected Sub New(colore As Color)
            Me.Colore = colore
        End Sub

        Friend MustOverride Sub Disegna(dis As WGdiDisegnatore, tr_rf As G2dTrasf, tr_fd As G2dTrasf, ist As CadInsStili, opzd As Cad.OpzDisegno)
    End Class

    ''' <summary>How a figure is drawn: the one Cad call that paints it, its style indices resolved from ist.</summary>
    Friend Delegate Sub CadDisegnaFigura(dis As WGdiDisegnatore, tr_rf As G2dTrasf, tr_fd As G2dTrasf, ist As CadInsStili, opzd As Cad.OpzDisegno)

    ''' <summary>A segment, a polyline, a polygon, a circle or a text (see CadDisegno.Aggiungi*).</summary>
    Friend Class CadOggFigura
        Inherits CadOggetto

        Private ReadOnly m_disegna As CadDisegnaFigura

        Friend Sub New(colore As Color, disegna As CadDisegnaFigura)
            MyBase.New(colore)
            m_disegna = disegna
        End Sub

        Friend Overrides Sub Disegna(dis As WGdiDisegnatore, tr_rf As G2dTrasf, tr_fd As G2dTrasf, ist As CadInsStili, opzd As Cad.OpzDisegno)
            m_disegna(dis, tr_rf, tr_fd, ist, opzd)
        End Sub
    End Class

    ''' <summary>
    ''' A dimension: extension lines from the measured points to the dimension line, the dimension line
    ''' with an arrow at each end, and the text centred on it (see ICadDisegno.AggiungiQuota).
    ''' </summary>
    Friend Class CadOggQuota
        Inherits CadOggetto

        Private ReadOnly m_p1 As G2dPunto
        Private ReadOnly m_p2 As G2dPunto
        Private ReadOnly m_pl As G2dPunto
        Private ReadOnly m_tipo As Cad.TipoQuota
        Private ReadOnly m_testo As String
        Private ReadOnly m_al As G2d.Allineamento
        Private ReadOnly m_sq As Integer

        Friend Sub New(p1 As G2dPunto, p2 As G2dPunto, pLinea As G2dPunto, tipo As Cad.TipoQuota, testo As String, al As G2d.Allineamento, colore As Color, stileQuota As Integer)
            MyBase.New(colore)
            m_p1 = p1
            m_p2 = p2
            m_pl = pLinea
            m_tipo = tipo
            m_testo = testo
            m_al = al
            m_sq = stileQuota
        End Sub

        Friend Overrides Sub Disegna(dis As WGdiDisegnatore, tr_rf As G2dTrasf, tr_fd As G2dTrasf, ist As CadInsStili, opzd As Cad.OpzDisegno)
            Dim sq As CadStileQuota = ist.Quote.Stile(m_sq)
            Dim h As Double = sq.Testo.Altezza
            Dim linee As New CadStileTratto
            linee.DimensioniStile = Cad.DimensioniStile.Assolute
            Dim frecce As New CadStileRetino
            frecce.UsaRiempimento = True

            ' a, b: the ends of the dimension line; su: the text's upward direction
            Dim a, b As G2dPunto
            Dim su As G2dVettore
            Dim angolo As Double
            If m_tipo = Cad.TipoQuota.Orizzontale Then
                a = New G2dPunto(m_p1.x, m_pl.y)
                b = New G2dPunto(m_p2.x, m_pl.y)
                su = New G2dVettore(0.0, 1.0)
                angolo = 0.0
            Else
                a = New G2dPunto(m_pl.x, m_p1.y)
                b = New G2dPunto(m_pl.x, m_p2.y)
                su = New G2dVettore(-1.0, 0.0)
                angolo = 90.0
            End If

            ' extension lines, from a small gap off the measured point to a little beyond the dimension line
            Richiamo(dis, m_p1, a, h, tr_rf, tr_fd, linee)
            Richiamo(dis, m_p2, b, h, tr_rf, tr_fd, linee)

            ' dimension line and arrows pointing at its ends
            Cad.DisegnaLinea(dis, {a, b}, False, tr_rf, tr_fd, Colore, linee, Nothing)
            Dim d As New G2dVettore(a, b)
            Dim ld As Double = d.Modulo
            If ld > 0 Then
                Dim u As G2dVettore = d * (1.0 / ld)
                Dim lf As Double = Math.Min(h, ld / 3.0)
                Freccia(dis, a, u, lf, tr_rf, tr_fd, linee, frecce)
                Freccia(dis, b, u * -1.0, lf, tr_rf, tr_fd, linee, frecce)
            End If

            ' the text, on the side of the line the alignment asks for
            Dim st As New CadStileTesto
            st.DimensioniStile = sq.DimensioniStile
            st.Testo = sq.Testo
            st.UsaSfondo = sq.UsaSfondoTesto
            st.UsaBordo = sq.UsaBordoTesto
            st.TrattoBordo = sq.TrattoBordoTesto
            st.RiempimentoBordo = sq.RiempimentoBordoTesto
            st.RiempimentoSfondo = sq.RiempimentoSfondoTesto
            Dim m As G2dPunto = G2d.PuntoMedio(a, b)
            Dim dt As Double = sq.DistanzaTestoLinea + 0.2 * h
            Dim pt As G2dPunto
            Select Case m_al.Verticale
                Case G2d.AllinVert.Sotto
                    pt = m - su * dt
                Case G2d.AllinVert.Sopra
                    pt = m + su * dt
                Case Else
                    pt = m
            End Select
            Dim al As New G2d.Allineamento(G2d.AllinOriz.Centro, m_al.Verticale)
            Cad.DisegnaTesto(dis, pt, m_testo, angolo, al, tr_rf, tr_fd, Colore, st, opzd)
        End Sub

        Private Sub Richiamo(dis As WGdiDisegnatore, p As G2dPunto, q As G2dPunto, h As Double, tr_rf As G2dTrasf, tr_fd As G2dTrasf, linee As CadStileTratto)
            Dim v As New G2dVettore(p, q)
            Dim l As Double = v.Modulo
            If l = 0 Then Return
            Dim u As G2dVettore = v * (1.0 / l)
            Dim gap As Double = Math.Min(0.25 * h, 0.5 * l)
            Cad.DisegnaLinea(dis, {p + u * gap, q + u * (0.5 * h)}, False, tr_rf, tr_fd, Colore, linee, Nothing)
        End Sub

        Private Sub Freccia(dis As WGdiDisegnatore, punta As G2dPunto, dir As G2dVettore, lf As Double, tr_rf As G2dTrasf, tr_fd As G2dTrasf, linee As CadStileTratto, frecce As CadStileRetino)
            Dim n As New G2dVettore(-dir.v, dir.u)
            Dim base As G2dPunto = punta + dir * lf
            Cad.DisegnaLinea(dis, {punta, base + n * (lf / 6.0), base - n * (lf / 6.0)}, True, tr_rf, tr_fd, Colore, linee, frecce)
        End Sub
    End Class

    ''' <summary>A custom element in a layer.</summary>
    Friend Class CadOggElemento
        Inherits CadOggetto

        Friend ReadOnly Elemento As CadElemento

        Friend Sub New(e As CadElemento)
            MyBase.New(Color.Black)
            Elemento = e
        End Sub

        Friend Overrides Sub Disegna(dis As WGdiDisegnatore, tr_rf As G2dTrasf, tr_fd As G2dTrasf, ist As CadInsStili, opzd As Cad.OpzDisegno)
            If dis.Modalita = WGdiDisegnatore.Modo.Misura Then
                If Not Elemento.HaLimiti(False) Then Return
                Dim r As G2dRett = Elemento.Limiti(dis, tr_rf, ist)
                If r IsNot Nothing Then
                    dis.Misura(tr_fd.Trasforma(r.PMin))
                    dis.Misura(tr_fd.Trasforma(r.PMax))
                End If
            End If
            Elemento.Disegna(dis, tr_rf, tr_fd, ist, opzd)
        End Sub
    End Class

End Namespace
