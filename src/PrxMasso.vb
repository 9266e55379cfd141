' Shows one rock entry of the rockfall calculation data as a CAD element, addressed by index m_izd
' into the shared cm_zd_ arrays. The constructor copies the entry's start and end coordinates into
' two cached points, and bounds, distance and drawing all work on those cached points. cm_zd_tipo
' chooses the shape: a two-point shape when it is 1, a single point otherwise. Control-point edits
' go through PcImposta, which changes the cached points and copies them back into the arrays with
' ScriviVertici only when pdef is True. Drawing reads cm_zd_di_d and the description straight from
' the arrays on each call.
Imports OmniaIS

''' <summary>
''' Elementi prinicpali del cad di caduta massi.
''' </summary>
Partial Friend Class PrxMasso
    Inherits CadElemento
    '
    Private m_dt As Integer
    ''' <summary>
    ''' When True, DisegnaElemento also draws a text label, and m_dt picks its content: 0 gives
    ''' coordinates, 1 gives the description or a number, any other value gives empty text.
    ''' </summary>
    Private m_dv As Boolean
    ''' <summary>
    ''' Row index into the cm_zd_ arrays and the only link between this element and the calculation
    ''' data; Clone copies this index, not the cached points.
    ''' </summary>
    Private m_izd As Integer
    ''' <summary>
    ''' Multiplier on the base text size computed in DisegnaElemento; it sets both the label height
    ''' and the label's upward offset.
    ''' </summary>
    Private m_ct As Single
    '
    Private m_p0 As G2dPunto
    ''' <summary>
    ''' Working copies of the end points in calculation coordinates, with y holding z; only when
    ''' cm_zd_tipo is 1 is m_p1 drawn, measured or exposed as a control point.
    ''' </summary>
    Private m_p1 As G2dPunto

    ''' <summary>
    ''' LeggiVertici runs at once, so the entry at izd must already be filled in the arrays before
    ''' construction.
    ''' </summary>
    Friend Sub New(ByVal izd As Integer, ByVal dt As Integer, ByVal dv As Boolean, ByVal coet As Single)
        m_izd = izd
        m_dt = dt
        m_dv = dv
        m_ct = coet
        '
        LeggiVertici()
    End Sub
    ' dalla struttura dati del calcolo
    Private Sub LeggiVertici()
        ' The two cached points come from the calculation data, as ScriviVertici writes them back.
        m_p0 = New G2dPunto(cm_zd_X0(m_izd), cm_zd_Z0(m_izd))
        m_p1 = New G2dPunto(cm_zd_X1(m_izd), cm_zd_Z1(m_izd))
    End Sub
    ' nella struttura dati del calcolo
    Private Sub ScriviVertici()
        ' Stores x as X and the point's y as Z, the reverse of LeggiVertici; both end points are
        ' written even for a single-point entry.
        cm_zd_X0(m_izd) = m_p0.x
        cm_zd_Z0(m_izd) = m_p0.y
        cm_zd_X1(m_izd) = m_p1.x
        cm_zd_Z1(m_izd) = m_p1.y
    End Sub
    Private Function ControllaVertici() As Boolean
        ' Always accepts, so PcImposta with pdef True always commits through ScriviVertici and
        ' never reloads.
        Return True
    End Function

    Public Overrides Property Colore() As System.Drawing.Color
        Get
            ' Colour and alignment are fixed: the getters return constants and the setters discard
            ' the value, so style changes from the CAD layer do not alter this element.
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
            Return String.Format("Masso")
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
            ' Type 1 entries expose both end points as control points; any other type exposes only
            ' the first.
            If cm_zd_tipo(m_izd) = 1 Then
                Return 2
            Else
                Return 1
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
        Get
            ' Index 1 of a type 1 entry gives the end point; every other index, including
            ' out-of-range ones, falls back to the start point.
            If cm_zd_tipo(m_izd) = 1 AndAlso i = 1 Then
                Return m_p1
            Else
                Return m_p0
            End If
        End Get
    End Property

    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        Dim ok As Boolean
        '
        If i = 1 Then
            ' Index 1 edits m_p1 and any other index edits m_p0, whatever the type; the point is
            ' stored in its Arrotondato(2) form.
            m_p1 = pc.Arrotondato(2)
        Else
            m_p0 = pc.Arrotondato(2)
        End If
        '
        ok = ControllaVertici()
        ' With pdef False the change stays in the cached points only, so it is drawn but the
        ' calculation arrays are untouched; a later call with pdef True commits both points
        ' together.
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
            ' No middle handles, rotation point or translation point, so the element is edited
            ' only through its control points.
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
        Dim lim As G2dRett
        '
        If cm_zd_tipo(m_izd) = 1 Then
            ' A two-point entry gives the rectangle spanned by its ends; a single point gives a
            ' zero-size rectangle at m_p0.
            lim = New G2dRett(m_p0, m_p1)
            Return lim
        Else
            lim = New G2dRett(m_p0, m_p0)
            Return lim
        End If
    End Function

    Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
        Dim lim As G2dRett
        '
        lim = Me.Limiti()
        ' The bounds are returned in the frame of tr_rf; dis and ist play no part.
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
            strb.Append("|elemento=masso|")
            '
            ' fine
            Return strb.ToString
        End Get
    End Property

    Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
        Dim p As G2dPunto
        Dim d As Double
        Dim trinv As G2dTrasf
        '
        trinv = New G2dTrasf()
        ' The query point is mapped back into element coordinates with the inverse of tr_rf, the
        ' distance is measured there, then mapped forward by tr_rf so the result is in the same
        ' units as p0.
        tr_rf.Inversa(trinv)
        p = trinv.Trasforma(p0)
        '
        d = 0
        If cm_zd_tipo(m_izd) = 1 Then
            ' Segment distance for a two-point entry, plain point distance otherwise; the circle
            ' size is not subtracted, so the result is measured from the centre line or centre
            ' point.
            d = G2d.DistanzaPuntoSegmento(p, m_p0, m_p1)
        Else
            d = G2d.DistanzaPuntoPunto(p, m_p0)
        End If
        '
        Return tr_rf.Trasforma(d)
    End Function

    Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
        Dim ttrat As Single
        Dim ts_linop As CadStileTratto
        Dim ts_ciop As CadStileRetino
        Dim cerchio As G2dCerchio
        Dim rad As Single   ' raggio del disco
        Dim ststd As CadStileTesto
        Dim msg As String
        Dim xmin_s As Double, xmax_s As Double, zmin_s As Double, zmax_s As Double
        '
        ttrat = 3.5
        ts_linop = New CadStileTratto
        ts_linop.DimensioniStile = Cad.DimensioniStile.Assolute
        ts_linop.Tratto.Spessore = ttrat
        ts_ciop = New CadStileRetino
        If cm_zd_tipo(m_izd) = 1 Then
            Cad.DisegnaSegmento(dis, New G2dSegmento(m_p0, m_p1), tr_rf, tr_fd, Color.Black, ts_linop, opzd)
            '
            ' disegno due cerchi
            cerchio = New G2dCerchio(m_p0, cm_zd_di_d(m_izd))
            Cad.DisegnaCerchio(dis, cerchio, tr_rf, tr_fd, Color.Black, ts_linop, ts_ciop, opzd)
            '
            cerchio = New G2dCerchio(m_p1, cm_zd_di_d(m_izd))
            Cad.DisegnaCerchio(dis, cerchio, tr_rf, tr_fd, Color.Black, ts_linop, ts_ciop, opzd)
        Else
            '
            ' disegno il cerchio
            cerchio = New G2dCerchio(m_p0, cm_zd_di_d(m_izd))
            Cad.DisegnaCerchio(dis, cerchio, tr_rf, tr_fd, Color.Black, ts_linop, ts_ciop, opzd)
        End If
        '
        If m_dv Then
            ModuleCadutaMassi.MassimiVers(xmax_s, zmax_s, xmin_s, zmin_s)
            ' The base size is the larger of the two spans from the values MassimiVers leaves in
            ' these variables, divided by 150 and floored at 0.01. Example: spans of 300 and 120
            ' give 2, so with m_ct 1.5 the text is 3 high and sits 1.5 above its anchor.
            rad = Convert.ToSingle(Math.Max(xmax_s - xmin_s, zmax_s - zmin_s) / 150)
            rad = Math.Max(rad, 0.01)
            '
            ststd = New CadStileTesto()
            ststd.DimensioniStile = Cad.DimensioniStile.Assolute
            ststd.Testo.Altezza = Math.Max(m_ct * rad, 0.01)
            ststd.Testo.NomeFont = "Arial"
            ststd.UsaSfondo = True
            ststd.UsaBordo = True
            ststd.TrattoBordo.Spessore = 0.01
            ststd.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
            ststd.RiempimentoBordo.Colore = Color.Black
            ststd.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            ststd.RiempimentoSfondo.Colore = Color.WhiteSmoke
            '
            ' traccio il testo delle quote
            ' stabilisco il contenuto della quota
            msg = ""
            ' For m_dt 1 with an empty description the label uses the 1-based index, so m_izd 4
            ' gives "masso 5"; any m_dt other than 0 or 1 leaves the text empty.
            If m_dt = 0 Then
                If cm_zd_tipo(m_izd) = 1 Then
                    msg = String.Format("masso (x={0};z={1})-(x={2};z={3})", m_p0.x, m_p0.y, m_p1.x, m_p1.y)
                Else
                    msg = String.Format("masso (x={0};z={1})", m_p0.x, m_p0.y)
                End If
            ElseIf m_dt = 1 Then
                If String.IsNullOrEmpty(cm_zd_desc(m_izd)) Then
                    msg = String.Format("masso {0}", m_izd + 1)
                Else
                    msg = cm_zd_desc(m_izd)
                End If
            Else
                msg = ""
            End If
            '
            If cm_zd_tipo(m_izd) = 1 Then
                ' A two-point label sits at the segment midpoint (factor 0.5) and a single-point
                ' label at m_p0; both are raised by half the text height.
                Cad.DisegnaTesto(dis, G2d.PuntoMedio(m_p0, m_p1, 0.5).Traslato(0, 0.5 * m_ct * rad), msg, 0, _
                                 New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Centro), _
                                 tr_rf, tr_fd, Color.Blue, ststd, opzd)
            Else
                Cad.DisegnaTesto(dis, m_p0.Traslato(0, 0.5 * m_ct * rad), msg, 0, _
                                 New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Centro), _
                                 tr_rf, tr_fd, Color.Blue, ststd, opzd)
            End If
        End If
    End Sub

    Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
        ' The element never reports intersections or projections, and Trasforma leaves the points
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
        ' The copy rebuilds from the index and so reloads the points from the arrays; edits made
        ' with pdef False are not carried over.
        Return New PrxMasso(m_izd, m_dt, m_dv, m_ct)
    End Function

End Class
