' Draws one barrier as a two-vertex segment whose coordinates live in shared cm_bar_* arrays,
' addressed by the index m_ib. The constructor and LeggiVertici copy those arrays into the working
' polyline m_p. PcImposta edits a vertex of m_p and, when the edit is definitive, ScriviVertici
' writes it back to the arrays. DisegnaElemento draws the segment, split into two colours when
' cm_bar_pzs holds a fraction, and can add a label. Rotation, translation, intersection,
' projection and style members return fixed values or do nothing.
Imports OmniaIS

Friend Class PrxBarriere
    Inherits CadElemento

    ''' <summary>
    ''' m_dn and m_dv choose the label drawn in DisegnaElemento: if either is true a label is drawn,
    ''' m_dn adds the name, and m_dv adds the coordinates of both vertices.
    ''' </summary>
    Private m_dn As Boolean, m_dv As Boolean
    ''' <summary>
    ''' Index into the cm_bar_* arrays, used for reading, writing back and the default label number
    ''' m_ib + 1.
    ''' </summary>
    Private m_ib As Integer
    ''' <summary>
    ''' Multiplier applied to the computed label text height.
    ''' </summary>
    Private m_ct As Single

    ''' <summary>
    ''' Working copy of the barrier: Vertice(0) comes from X0/Z0 and Vertice(1) from X1/Z1, with Z
    ''' carried in the y component.
    ''' </summary>
    Private m_p As G2dPolilinea


    Friend Sub New(dn As Boolean, dv As Boolean, ib As Integer, coet As Single)
        m_dn = dn
        m_dv = dv
        m_ib = ib
        m_ct = coet
        ' Reads the vertices at once so m_p is set before PcNum, Limiti or drawing use it.
        LeggiVertici()
    End Sub

    ''' <summary>
    ''' Rebuilds m_p from the arrays and discards any edits not yet written back.
    ''' </summary>
    Private Sub LeggiVertici()
        m_p = New G2dPolilinea(2)
        m_p.Vertice(0) = New G2dPunto(cm_bar_X0(m_ib), cm_bar_Z0(m_ib))
        m_p.Vertice(1) = New G2dPunto(cm_bar_X1(m_ib), cm_bar_Z1(m_ib))
    End Sub

    ''' <summary>
    ''' Before storing, the y of vertex 0 is recomputed by ZBarrieraDaX from its current x and the
    ''' previously stored X0, so Z0 comes from that call and not from the edited point. Vertex 1 is
    ''' stored exactly as edited.
    ''' </summary>
    Private Sub ScriviVertici()
        Dim xbar As Double

        ' Must be read before cm_bar_X0 is overwritten a few lines below.
        xbar = cm_bar_X0(m_ib)
        m_p.Vertice(0) = New G2dPunto(m_p.Vertice(0).x, ZBarrieraDaX(m_ib, m_p.Vertice(0).x, xbar))
        cm_bar_X0(m_ib) = m_p.Vertice(0).x
        cm_bar_Z0(m_ib) = m_p.Vertice(0).y
        cm_bar_X1(m_ib) = m_p.Vertice(1).x
        cm_bar_Z1(m_ib) = m_p.Vertice(1).y
    End Sub

    ''' <summary>
    ''' Returns True, so a definitive PcImposta always reaches ScriviVertici.
    ''' </summary>
    Private Function ControllaVertici() As Boolean
        Return True
    End Function


    Public Overrides Property Colore() As Color
        Get
            Return Color.Black
        End Get
        Set(ByVal value As Color)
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
            Return String.Format("Barriere")
        End Get
    End Property

    Default Public Overrides ReadOnly Property HaLimiti(fog As Boolean) As Boolean
        Get
            Return True
        End Get
    End Property


    Public Overrides Function StileUsa(ts As CadStile.TipologiaStile, ind As Integer) As Boolean
        Return False
    End Function

    Public Overrides Sub StileSostituisci(ts As CadStile.TipologiaStile, ind As Integer, ind_nuovo As Integer)
    End Sub

    Public Overrides Sub StileAssegna(ts As CadStile.TipologiaStile, ind As Integer)
    End Sub


    Public Overrides ReadOnly Property PcNum() As Integer
        Get
            Return m_p.NumVertici
        End Get
    End Property

    Public Overrides ReadOnly Property PcVal(i As Integer) As G2dPunto
        Get
            Return m_p.Vertice(i)
        End Get
    End Property

    ''' <summary>
    ''' With pdef False only m_p changes and the arrays stay as they were. With pdef True the edit
    ''' is committed, or reloaded from the arrays if the check fails.
    ''' </summary>
    Public Overrides Function PcImposta(i As Integer, pc As G2dPunto, pdef As Boolean) As Boolean
        Dim res As Boolean

        m_p.Vertice(i) = pc.Arrotondato(2)
        res = ControllaVertici()
        If pdef Then
            If res Then
                ScriviVertici()
            Else
                LeggiVertici()
            End If
        End If

        Return res
    End Function


    Public Overrides ReadOnly Property PmNum() As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property PmVal(i As Integer) As G2dPunto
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

    Public Overrides Function PtRotImposta(p As G2dPunto, pdef As Boolean) As Boolean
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

    Public Overrides Function PtTraImposta(p As G2dPunto, pdef As Boolean) As Boolean
        Return False
    End Function


    Public Overrides Function Limiti() As G2dRett
        Return m_p.Limiti
    End Function


    ''' <summary>
    ''' The local bounding box is mapped through tr_rf; dis and ist do not affect the result.
    ''' </summary>
    Public Overrides Function Limiti(dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As G2dRett
        Dim rett As G2dRett

        rett = Limiti()
        rett.Trasforma(tr_rf)
        Return rett
    End Function


    Public Overrides ReadOnly Property InfoStringa() As String
        Get
            Dim sb As New System.Text.StringBuilder

            sb.Append("|elemento=barriere|")

            Return sb.ToString
        End Get
    End Property

    Public Overrides Function InfoStringaPunto(ByRef pf As G2dPunto, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As String
        Return ""
    End Function


    ''' <summary>
    ''' Maps the point into element coordinates with the inverse of tr_rf, measures the distance
    ''' there, and maps the length back through tr_rf.
    ''' </summary>
    Public Overrides Function Distanza(p0 As G2dPunto, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As Double
        Dim d As Double
        Dim trc As New G2dTrasf, ptc As G2dPunto

        tr_rf.Inversa(trc)
        ptc = trc.Trasforma(p0)
        d = m_p.Distanza(ptc)
        Return tr_rf.Trasforma(d)
    End Function


    Protected Overrides Sub DisegnaElemento(dis As WGdiDisegnatore, tr_rf As G2dTrasf, tr_fd As G2dTrasf, ist As CadInsStili, opzd As Cad.OpzDisegno)
        ' Fixed stroke width, with sizes tied to the style name.
        Dim spe As Single = 10
        Dim sts As CadStileTratto, seg As G2dSegmento, sst As G2dSegmento
        Dim vv As G2dVettore, pm As G2dPunto

        sts = New CadStileTratto
        sts.DimensioniStile = Cad.DimensioniStile.FissateAlNomeStile
        sts.Tratto.Spessore = spe

        ' Splits only for fractions strictly between 0 and 1. With 0.25 and vertices (0,0)-(0,8),
        ' (0,0)-(0,2) is drawn in cm_col_bar and (0,2)-(0,8) in cm_col_barsup. Any other value
        ' draws the whole segment in cm_col_bar.
        If cm_bar_pzs(m_ib) > 0 AndAlso cm_bar_pzs(m_ib) < 1 Then
            vv = New G2dVettore(m_p.Vertice(0), m_p.Vertice(1))
            vv *= cm_bar_pzs(m_ib)
            sst = New G2dSegmento(m_p.Vertice(0), m_p.Vertice(0) + vv)
            Cad.DisegnaSegmento(dis, sst, tr_rf, tr_fd, cm_col_bar, sts, opzd)
            sst = New G2dSegmento(m_p.Vertice(0) + vv, m_p.Vertice(1))
            Cad.DisegnaSegmento(dis, sst, tr_rf, tr_fd, cm_col_barsup, sts, opzd)
        Else
            seg = New G2dSegmento(m_p.Vertice(0), m_p.Vertice(1))
            Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, cm_col_bar, sts, opzd)
        End If

        Dim Xmx As Double, Xmi As Double, Zmx As Double, Zmi As Double
        If m_dn Or m_dv Then
            Dim dt As Single
            Dim anom As String, ades As String
            Dim st_te As CadStileTesto

            MassimiVers(Xmx, Zmx, Xmi, Zmi)
            ' Text height is the larger extent from MassimiVers divided by 150, scaled by m_ct,
            ' and never below 0.01. For extents 300 by 90 with m_ct 1.5: 300/150 = 2, and 2 * 1.5
            ' = 3.
            dt = Math.Max(Xmx - Xmi, Zmx - Zmi) / 150
            dt = Math.Max(m_ct * dt, 0.01F)

            st_te = New CadStileTesto
            st_te.DimensioniStile = Cad.DimensioniStile.FissateAlNomeStile
            st_te.Testo.Altezza = dt
            st_te.Testo.NomeFont = "Arial"

            st_te.UsaSfondo = True
            st_te.UsaBordo = True
            st_te.TrattoBordo.Spessore = 0.01
            st_te.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Solido
            st_te.RiempimentoBordo.Colore = Color.Black
            st_te.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Solido
            st_te.RiempimentoSfondo.Colore = Color.WhiteSmoke

            anom = cm_bar_desc(m_ib)
            ' An empty description falls back to a numbered default. The English word is used when
            ' the language code equals "en" ignoring case; otherwise the Italian word is used.
            ' Index 0 is shown as 1.
            If String.IsNullOrEmpty(anom) Then
                If String.Compare(g_dp.CodiceLingua, "en", True) = 0 Then
                    anom = String.Format("Barrier {0}", m_ib + 1)
                Else
                    anom = String.Format("Barriera {0}", m_ib + 1)
                End If
            End If

            ades = ""
            ' Label lines are separated by CRLF: the name, then the top pair from vertex 1, then
            ' the bottom pair from vertex 0.
            If m_dn And m_dv Then
                ades = String.Format("{2}{3}(xt={0};zt={1}){3}(xb={4};zb={5})", _
                                     m_p.Vertice(1).x, m_p.Vertice(1).y, anom, vbCrLf, _
                                     m_p.Vertice(0).x, m_p.Vertice(0).y)
            ElseIf m_dn Then
                ades = anom
            ElseIf m_dv Then
                ades = String.Format("(xt={0};zt={1}){2}(xb={3};zb={4})", m_p.Vertice(1).x, m_p.Vertice(1).y, vbCrLf, _
                                     m_p.Vertice(0).x, m_p.Vertice(0).y)
            End If
            ' The label is anchored half a text height above vertex 1 with bottom-centre
            ' alignment, so it sits above that end.
            Cad.DisegnaTesto(dis, m_p.Vertice(1).Traslato(0, 0.5 * dt), ades, 0, New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Basso), _
                    tr_rf, tr_fd, Color.Blue, st_te, opzd)
        End If
    End Sub


    ''' <summary>
    ''' Every intersection overload reports no intersection, so this element is never hit by these
    ''' tests.
    ''' </summary>
    Public Overrides Function Interseca(lin As IG2dLinea) As Boolean
        Return False
    End Function
    Public Overrides Function Interseca(lin As IG2dLinea, ip As G2dInsPunti) As Integer
        Return 0
    End Function

    Public Overrides Function Interseca(ele As CadElemento) As Boolean
        Return False
    End Function
    Public Overrides Function Interseca(ele As CadElemento, ip As G2dInsPunti) As Integer
        Return 0
    End Function

    Public Overrides Function Interseca(p0 As G2dPunto, p1 As G2dPunto, dis As WGdiDisegnatore, tr As G2dTrasf, ist As CadInsStili) As Boolean
        Return False
    End Function
    Public Overrides Function Interseca(p0 As G2dPunto, p1 As G2dPunto, ip As G2dInsPunti, dis As WGdiDisegnatore, tr As G2dTrasf, ist As CadInsStili) As Integer
        Return 0
    End Function


    ''' <summary>
    ''' Projection fails and Trasforma leaves the geometry unchanged; vertices change only through
    ''' PcImposta.
    ''' </summary>
    Public Overrides Function Proietta(p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        Return False
    End Function

    Public Overrides Sub Trasforma(tr As G2dTrasf)
    End Sub

    ''' <summary>
    ''' The copy gets the same index and rereads the arrays, so uncommitted edits in m_p are not
    ''' carried over. Both instances also write to the same array slots.
    ''' </summary>
    Public Overrides Function Clone() As CadElemento
        Return New PrxBarriere(m_dn, m_dv, m_ib, m_ct)
    End Function

End Class
