' Shows the slope profile of the rockfall calculation as an editable polyline built from the
' shared cm_vrs_ vertex arrays. LeggiVertici loads the polyline at construction and when an edit
' is rejected. ScriviVertici copies the polyline back and then recomputes the start height of
' every barrier from its x position. PcImposta is the only path that changes the geometry, and
' pdef decides whether an edit is committed to the arrays. Drawing colours each segment from the
' terrain table and, when enabled, labels every vertex.
Imports OmniaIS

''' <summary>
''' Elementi prinicpali del cad di caduta massi.
''' </summary>
Friend Class PrxVersante
    Inherits CadElemento
    '
    Private m_dt As Integer
    ''' <summary>
    ''' m_dv turns vertex labels on; m_dt chooses their text: 0 gives the number with coordinates, 1
    ''' gives the number only, any other value gives empty text.
    ''' </summary>
    Private m_dv As Boolean
    ''' <summary>
    ''' Multiplier on the base text size derived from the polyline bounds.
    ''' </summary>
    Private m_ct As Single
    '
    Private m_p As G2dPolilinea

    Friend Sub New(ByVal dt As Integer, ByVal dv As Boolean, ByVal coet As Single)
        m_dt = dt
        m_dv = dv
        m_ct = coet
        '
        LeggiVertici()
    End Sub
    ' nella struttura dati del calcolo
    Private Sub LeggiVertici()
        Dim i As Integer
        '
        m_p = New G2dPolilinea(cm_vrs_VertNum)
        For i = 0 To cm_vrs_VertNum - 1
            m_p.Vertice(i) = New G2dPunto(cm_vrs_VertX(i), cm_vrs_VertZ(i))
        Next
    End Sub
    Private Sub ScriviVertici()
        Dim i As Integer
        Dim x0, x1, z0 As Double
        '
        For i = 0 To m_p.NumVertici - 1
            cm_vrs_VertX(i) = m_p.Vertice(i).x
            cm_vrs_VertZ(i) = m_p.Vertice(i).y
        Next
        '
        ' se il versante ha trovato una interesezione con una barriera la definisco tutta
        For i = 0 To cm_bar_num - 1
            ' Each barrier's cm_bar_X0 is capped at the last vertex x and then raised to the first
            ' vertex x, so the first bound wins if the range is reversed. ZBarrieraDaX gets the
            ' index, the clamped x and the original x, and its result overwrites cm_bar_Z0.
            ' Example: a profile spanning x 0 to 100 with a barrier at 120 gives x0 100 and x1
            ' 120; a barrier at -5 gives x0 0.
            x1 = cm_bar_X0(i)
            x0 = x1
            '
            ' lo limito
            x0 = Math.Min(x0, cm_vrs_VertX(m_p.NumVertici - 1))
            '
            ' lo prolungo se necessario
            x0 = Math.Max(x0, cm_vrs_VertX(0))
            '
            ' calcolo la quota
            z0 = ZBarrieraDaX(i, x0, x1)
            '
            ' riscrivo 
            cm_bar_Z0(i) = z0
        Next
    End Sub
    Private Function ControllaVertici() As Boolean
        ' Always accepts, so a committed edit always writes back the vertices and updates the
        ' barrier heights.
        Return True
    End Function

    Public Overrides Property Colore() As System.Drawing.Color
        Get
            Return Color.Black
        End Get
        Set(ByVal vs As System.Drawing.Color)
        End Set
    End Property

    Public Overrides Property Allineamento() As G2d.Allineamento
        Get
            Return G2d.Allineamento.Centrato
        End Get
        Set(ByVal value As G2d.Allineamento)
        End Set
    End Property

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return String.Format("Versante")
        End Get
    End Property

    Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function StileUsa(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer) As Boolean
        Return False
    End Function

    Public Overrides Sub StileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer, ByVal ind_nuovo As Integer)
    End Sub

    Public Overrides Sub StileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
    End Sub

    Public Overrides ReadOnly Property PcNum() As Integer
        Get
            ' Every vertex is a control point; PcVal passes the index straight to the polyline.
            Return m_p.NumVertici
        End Get
    End Property

    Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
        Get
            Return m_p.Vertice(i)
        End Get
    End Property

    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        Dim ok As Boolean
        '
        m_p.Vertice(i) = pc.Arrotondato(2)
        '
        ok = ControllaVertici()
        ' With pdef False the rounded vertex stays in the polyline only, for drawing; with pdef
        ' True all vertices are copied and the barrier heights are refreshed in one step.
        If pdef Then
            If ok Then
                ScriviVertici()
            Else
                LeggiVertici()
            End If
        End If
        '
        Return ok
    End Function

    Public Overrides ReadOnly Property PmNum() As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property

    Public Overrides ReadOnly Property PtRot() As G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property

    Public Overrides ReadOnly Property PtRotAttivo() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function PtRotImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property PtTra() As G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property

    Public Overrides ReadOnly Property PtTraAttivo() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function PtTraImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        Return False
    End Function

    Public Overrides Function Limiti() As G2dRett
        ' Bounds of the polyline itself; the overload with a transform maps them through tr_rf and
        ' ignores dis and ist.
        Return m_p.Limiti
    End Function

    Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
        Dim lim As G2dRett
        '
        lim = Me.Limiti()
        lim.Trasforma(tr_rf)
        '
        Return lim
    End Function

    Public Overrides ReadOnly Property InfoStringa() As String
        Get
            Dim strb As Text.StringBuilder
            '
            ' inizio
            strb = New Text.StringBuilder
            '
            strb.Append("|elemento=versante|")
            '
            ' fine
            Return strb.ToString
        End Get
    End Property

    Public Overrides Function InfoStringaPunto(ByRef pf As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As String
        Dim d As Double = Nothing
        Dim ilat, iver As Integer
        Dim p As G2dPunto
        Dim trinv As G2dTrasf
        Dim strb As Text.StringBuilder
        '
        trinv = New G2dTrasf()
        tr_rf.Inversa(trinv)
        ' The point is mapped into element coordinates with the inverse of tr_rf before the
        ' nearest-side search.
        p = trinv.Trasforma(pf)
        '
        ' calcolo distanza punto dal poligono
        m_p.LatoVicino(p, ilat, iver, d)
        ' The value LatoVicino returns in d is square-rooted here and, unlike in Distanza, not
        ' mapped back through tr_rf, so dist stays in element units. The result has the form
        ' "|elemento=versante|nver=5|ilat=2|iver=3|dist=1.4|".
        d = Math.Sqrt(d)
        '
        strb = New Text.StringBuilder()
        strb.AppendFormat("|elemento=versante|nver={0}", m_p.NumVertici)
        strb.AppendFormat("|ilat={0}", ilat)
        strb.AppendFormat("|iver={0}", iver)
        strb.AppendFormat("|dist={0}|", d)
        Return strb.ToString
    End Function

    Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
        Dim p As G2dPunto
        Dim d As Double
        Dim trinv As G2dTrasf
        '
        trinv = New G2dTrasf()
        ' Uses the same inverse mapping as InfoStringaPunto; the polyline distance is then mapped
        ' forward by tr_rf so it matches the units of p0.
        tr_rf.Inversa(trinv)
        p = trinv.Trasforma(p0)
        '
        ' calcolo distanza punto dal poligono
        d = m_p.Distanza(p)
        '
        Return tr_rf.Trasforma(d)
    End Function

    Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
        Dim i As Integer
        Dim ttrat As Single
        Dim ts_linop As CadStileTratto
        Dim radtesto As Single
        Dim rett As G2dRett
        Dim stsdv As CadStileTesto
        Dim msg As String
        '
        ttrat = 3.5
        ts_linop = New CadStileTratto
        ts_linop.DimensioniStile = Cad.DimensioniStile.Assolute
        ts_linop.Tratto.Spessore = ttrat
        ' raggio del disco
        rett = m_p.Limiti()
        ' Label size is the larger side of the polyline bounds divided by 150, floored at 0.01.
        ' Example: a 450 by 90 profile gives 3, so with m_ct 2 the labels are 6 high and sit 3
        ' above their vertex.
        radtesto = Convert.ToSingle((Math.Max(rett.Base, rett.Altezza) / 150))
        radtesto = Math.Max(radtesto, 0.01)
        '
        ' disegno il versante
        For i = 0 To m_p.NumVertici - 2
            ' Segment i, from vertex i to i+1, takes its colour through the terrain index
            ' cm_vrs_PunTer(i), so that array needs an entry for each segment; with fewer than two
            ' vertices no segment is drawn.
            Cad.DisegnaSegmento(dis, New G2dSegmento(m_p.Vertice(i), m_p.Vertice(i + 1)), tr_rf, tr_fd, cm_ter_colr(cm_vrs_PunTer(i)), ts_linop, opzd)
        Next
        '
        If m_dv Then
            '
            ' traccio il testo delle quote per lati
            stsdv = New CadStileTesto
            stsdv.DimensioniStile = Cad.DimensioniStile.Assolute
            stsdv.Testo.Altezza = Math.Max(m_ct * radtesto, 0.01)
            stsdv.Testo.NomeFont = "Arial"
            stsdv.UsaSfondo = True
            stsdv.UsaBordo = True
            stsdv.TrattoBordo.Spessore = 0.01
            stsdv.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
            stsdv.RiempimentoBordo.Colore = Color.Black
            stsdv.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            stsdv.RiempimentoSfondo.Colore = Color.WhiteSmoke
            '
            ' stabilisco il contenuto della quota
            msg = ""
            For i = 0 To m_p.NumVertici - 1
                If m_dt = 0 Then
                    ' Labels are 1-based: the first vertex shows as 1(x=0;z=12.5) in mode 0, or
                    ' just 1 in mode 1.
                    msg = String.Format("{2}(x={0};z={1})", m_p.Vertice(i).x, m_p.Vertice(i).y, i + 1)
                ElseIf m_dt = 1 Then
                    msg = String.Format("{0}", i + 1)
                Else
                    msg = ""
                End If
                '
                Cad.DisegnaTesto(dis, m_p.Vertice(i).Traslato(0, 0.5 * m_ct * radtesto), msg, 0, _
                                 New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Centro), _
                                 tr_rf, tr_fd, Color.Blue, stsdv, opzd)
            Next
        End If
    End Sub

    Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
        ' No intersections or projections are reported, and Trasforma leaves the profile
        ' unchanged.
        Return False
    End Function

    Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
        Return 0
    End Function

    Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
        Return False
    End Function

    Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
        Return 0
    End Function

    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Boolean
        Return False
    End Function

    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Integer
        Return 0
    End Function

    Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        Return False
    End Function

    Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
    End Sub

    Public Overrides Function Clone() As CadElemento
        ' The clone reloads the profile from the arrays, so edits made with pdef False are not
        ' copied.
        Return New PrxVersante(m_dt, m_dv, m_ct)
    End Function

End Class
