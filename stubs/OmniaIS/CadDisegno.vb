' Replacement for the maker's OmniaIS library (not available): the drawing model (ICadDisegno, layers, CadDisegno), written from its callers in src/.

Namespace OmniaIS

    ''' <summary>Snap kinds of CtrMiniCad.</summary>
    Public Enum CadTipoTrappola
        Griglia
    End Enum

    ''' <summary>Which elements show their grips: Ambedue = selected or not.</summary>
    Public Enum MCSelezione
        Ambedue
    End Enum

    ''' <summary>
    ''' A drawing in model units: layers holding figures, and styles. The argument "livello" of the
    ''' Aggiungi* methods is the name of the layer to add to; an empty name means the active layer.
    ''' A style index of -1 (the default) means the active style of that kind; an index that does not
    ''' exist means style 0.
    ''' </summary>
    Public Interface ICadDisegno
        ReadOnly Property Livelli As CadInsLivelli
        ReadOnly Property Stili As CadInsStili
        ''' <summary>Adds a custom element to the active layer.</summary>
        Sub AggiungiElemento(e As CadElemento)
        Sub AggiungiSegmento(p0 As G2dPunto, p1 As G2dPunto, livello As String, colore As Color, Optional stileTratto As Integer = -1)
        Sub AggiungiPolilinea(pol As G2dPolilinea, livello As String, colore As Color, Optional stileTratto As Integer = -1)
        ''' <summary>A polygon outlined with the line style and filled from the hatch style.</summary>
        Sub AggiungiPoligono(pol As G2dPoligono, livello As String, colore As Color, Optional stileTratto As Integer = -1, Optional stileRetino As Integer = -1)
        ''' <summary>A circle outlined with the line style and filled from the hatch style.</summary>
        Sub AggiungiCerchio(centro As G2dPunto, raggio As Double, livello As String, colore As Color, Optional stileTratto As Integer = -1, Optional stileRetino As Integer = -1)
        ''' <summary>A text (angle in degrees) placed at p by the alignment (see Cad.DisegnaTesto).</summary>
        Sub AggiungiTesto(p As G2dPunto, testo As String, angolo As Double, al As G2d.Allineamento, livello As String, colore As Color, Optional stileTesto As Integer = -1)
        ''' <summary>
        ''' A dimension between p1 and p2 (horizontal: their x distance; vertical: their y distance),
        ''' its line passing through pLinea, showing testo centred on it, with the active dimension style.
        ''' As for texts, the vertical part of the alignment says on which side of the dimension line the
        ''' text sits (Sotto = below, Sopra = above, in the text's reading direction; Centro = on the line).
        ''' </summary>
        Sub AggiungiQuota(p1 As G2dPunto, p2 As G2dPunto, pLinea As G2dPunto, tipo As Cad.TipoQuota, testo As String, al As G2d.Allineamento, livello As String, colore As Color)
        ''' <summary>Removes every figure of the active layer.</summary>
        Sub SvuotaLivelloAttivo()
    End Interface

    ''' <summary>One layer: its states and its figures, in drawing order.</summary>
    Friend Class CadLivello
        Friend ReadOnly Nome As String
        Friend Selezionabile As Boolean = True
        Friend Intrappolabile As Boolean = True
        Friend Leggibile As Boolean = True
        ''' <summary>The grips of its elements are shown and can be caught (CtrMiniCad).</summary>
        Friend NodiAttivi As Boolean
        Friend ReadOnly Oggetti As New List(Of CadOggetto)

        Friend Sub New(nome As String)
            Me.Nome = nome
        End Sub
    End Class

    ''' <summary>
    ''' The layers of a drawing, in creation order (which is also the painting order). Layer "0" always
    ''' exists, so a drawing with no layer created still takes figures. Names are compared ignoring case.
    ''' </summary>
    Public Class CadInsLivelli
        Private ReadOnly m_liv As New List(Of CadLivello)
        Private m_attivo As CadLivello

        Friend Sub New()
            Svuota()
        End Sub

        ''' <summary>Leaves only layer "0", empty and active.</summary>
        Friend Sub Svuota()
            m_liv.Clear()
            m_attivo = New CadLivello("0")
            m_liv.Add(m_attivo)
        End Sub

        Friend ReadOnly Property Elenco As List(Of CadLivello)
            Get
                Return m_liv
            End Get
        End Property

        Friend ReadOnly Property Attivo As CadLivello
            Get
                Return m_attivo
            End Get
        End Property

        Friend Function Trova(nome As String) As CadLivello
            For Each l As CadLivello In m_liv
                If String.Equals(l.Nome, nome, StringComparison.OrdinalIgnoreCase) Then Return l
            Next
            Return Nothing
        End Function

        Private Function Richiedi(nome As String) As CadLivello
            Dim l As CadLivello = Trova(nome)
            If l Is Nothing Then Throw New ArgumentException("Layer not found: " & nome, NameOf(nome))
            Return l
        End Function

        ''' <summary>The layer to add to: the named one, or the active one for an empty name.</summary>
        Friend Function Destinazione(nome As String) As CadLivello
            If String.IsNullOrEmpty(nome) Then Return m_attivo
            Return Richiedi(nome)
        End Function

        Public Function Contiene(nome As String) As Boolean
            Return Trova(nome) IsNot Nothing
        End Function

        ''' <summary>Creates the layer (nothing when it exists) and, when attiva, makes it the active one.</summary>
        Public Sub Crea(nome As String, attiva As Boolean)
            Dim l As CadLivello = Trova(nome)
            If l Is Nothing Then
                l = New CadLivello(nome)
                m_liv.Add(l)
            End If
            If attiva Then m_attivo = l
        End Sub

        ''' <summary>Later figures go to this layer.</summary>
        Public Sub Attiva(nome As String)
            m_attivo = Richiedi(nome)
        End Sub

        ''' <summary>The position of the layer, or -1.</summary>
        Public Function IndiceDi(nome As String) As Integer
            Return m_liv.IndexOf(Trova(nome))
        End Function

        Public Property StatoSelezionabile(nome As String) As Boolean
            Get
                Return Richiedi(nome).Selezionabile
            End Get
            Set(value As Boolean)
                Richiedi(nome).Selezionabile = value
            End Set
        End Property

        Public Property StatoIntrappolabile(nome As String) As Boolean
            Get
                Return Richiedi(nome).Intrappolabile
            End Get
            Set(value As Boolean)
                Richiedi(nome).Intrappolabile = value
            End Set
        End Property

        Public Property StatoLeggibile(nome As String) As Boolean
            Get
                Return Richiedi(nome).Leggibile
            End Get
            Set(value As Boolean)
                Richiedi(nome).Leggibile = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' An off-screen drawing. ImpostaScala sets the model-to-sheet transform (tr_rf); the bitmap and DXF
    ''' outputs are made from it (Cad.ImmagineBitmap, DXF.Scrivi).
    ''' </summary>
    Public Class CadDisegno
        Implements ICadDisegno

        Private ReadOnly m_livelli As New CadInsLivelli
        Private ReadOnly m_stili As New CadInsStili
        Private ReadOnly m_tr_rf As New G2dTrasf()
        Private m_sfondo As Color = Color.White

        Public Sub New()
        End Sub

        ''' <summary>Sheet point = (model point - (x0, y0)) * scala.</summary>
        Public Sub ImpostaScala(scala As Double, x0 As Double, y0 As Double)
            m_tr_rf.Imposta(scala, -x0 * scala, -y0 * scala)
        End Sub

        Public Property ColoreSfondo As Color
            Get
                Return m_sfondo
            End Get
            Set(value As Color)
                m_sfondo = value
            End Set
        End Property

        Public ReadOnly Property Livelli As CadInsLivelli Implements ICadDisegno.Livelli
            Get
                Return m_livelli
            End Get
        End Property

        Public ReadOnly Property Stili As CadInsStili Implements ICadDisegno.Stili
            Get
                Return m_stili
            End Get
        End Property

        Public Sub AggiungiElemento(e As CadElemento) Implements ICadDisegno.AggiungiElemento
            m_livelli.Attivo.Oggetti.Add(New CadOggElemento(e))
        End Sub

        Public Sub AggiungiSegmento(p0 As G2dPunto, p1 As G2dPunto, livello As String, colore As Color, Optional stileTratto As Integer = -1) Implements ICadDisegno.AggiungiSegmento
            AggiungiLinea({p0, p1}, False, livello, colore, stileTratto, -1)
        End Sub

        Public Sub AggiungiPolilinea(pol As G2dPolilinea, livello As String, colore As Color, Optional stileTratto As Integer = -1) Implements ICadDisegno.AggiungiPolilinea
            AggiungiLinea(pol.Punti(), False, livello, colore, stileTratto, -1)
        End Sub

        Public Sub AggiungiPoligono(pol As G2dPoligono, livello As String, colore As Color, Optional stileTratto As Integer = -1, Optional stileRetino As Integer = -1) Implements ICadDisegno.AggiungiPoligono
            Dim pts As New List(Of G2dPunto)(pol.Punti())
            ' a repeated first vertex only closes the outline, which is closed anyway
            If pts.Count > 1 AndAlso pts(0).x = pts(pts.Count - 1).x AndAlso pts(0).y = pts(pts.Count - 1).y Then pts.RemoveAt(pts.Count - 1)
            AggiungiLinea(pts.ToArray(), True, livello, colore, stileTratto, stileRetino)
        End Sub

        Public Sub AggiungiCerchio(centro As G2dPunto, raggio As Double, livello As String, colore As Color, Optional stileTratto As Integer = -1, Optional stileRetino As Integer = -1) Implements ICadDisegno.AggiungiCerchio
            Dim c As New G2dCerchio(centro, raggio)
            Dim st As Integer = m_stili.Tratti.Indice(stileTratto), sr As Integer = m_stili.Retini.Indice(stileRetino)
            Aggiungi(livello, colore, Sub(dis, tr_rf, tr_fd, ist, opzd) Cad.DisegnaCerchio(dis, c, tr_rf, tr_fd, colore, ist.Tratti.Stile(st), ist.Retini.Stile(sr), opzd))
        End Sub

        Public Sub AggiungiTesto(p As G2dPunto, testo As String, angolo As Double, al As G2d.Allineamento, livello As String, colore As Color, Optional stileTesto As Integer = -1) Implements ICadDisegno.AggiungiTesto
            Dim st As Integer = m_stili.Testi.Indice(stileTesto)
            Aggiungi(livello, colore, Sub(dis, tr_rf, tr_fd, ist, opzd) Cad.DisegnaTesto(dis, p, testo, angolo, al, tr_rf, tr_fd, colore, ist.Testi.Stile(st), opzd))
        End Sub

        Public Sub AggiungiQuota(p1 As G2dPunto, p2 As G2dPunto, pLinea As G2dPunto, tipo As Cad.TipoQuota, testo As String, al As G2d.Allineamento, livello As String, colore As Color) Implements ICadDisegno.AggiungiQuota
            m_livelli.Destinazione(livello).Oggetti.Add(New CadOggQuota(p1, p2, pLinea, tipo, testo, al, colore, m_stili.Quote.Indice(-1)))
        End Sub

        ''' <summary>A polyline, or (chiusa) a polygon filled from the hatch style.</summary>
        Private Sub AggiungiLinea(pts As G2dPunto(), chiusa As Boolean, livello As String, colore As Color, stileTratto As Integer, stileRetino As Integer)
            Dim st As Integer = m_stili.Tratti.Indice(stileTratto), sr As Integer = m_stili.Retini.Indice(stileRetino)
            Aggiungi(livello, colore, Sub(dis, tr_rf, tr_fd, ist, opzd) Cad.DisegnaLinea(dis, pts, chiusa, tr_rf, tr_fd, colore, ist.Tratti.Stile(st), If(chiusa, ist.Retini.Stile(sr), Nothing)))
        End Sub

        ''' <summary>A figure for the layer named livello; the style indices are resolved now, the styles when it is drawn.</summary>
        Private Sub Aggiungi(livello As String, colore As Color, disegna As CadDisegnaFigura)
            m_livelli.Destinazione(livello).Oggetti.Add(New CadOggFigura(colore, disegna))
        End Sub

        Public Sub SvuotaLivelloAttivo() Implements ICadDisegno.SvuotaLivelloAttivo
            m_livelli.Attivo.Oggetti.Clear()
        End Sub

        ' ---------------------------------------------------------------- used by CtrMiniCad, Cad and DXF

        ''' <summary>The drawing itself, or the one a CtrMiniCad shows.</summary>
        Friend Shared Function Di(dis As ICadDisegno) As CadDisegno
            If TypeOf dis Is CtrMiniCad Then Return DirectCast(dis, CtrMiniCad).Disegno
            Return DirectCast(dis, CadDisegno)
        End Function

        Friend ReadOnly Property TrasfRF As G2dTrasf
            Get
                Return m_tr_rf
            End Get
        End Property

        ''' <summary>Removes every layer but "0" (emptied) and every style but the defaults.</summary>
        Friend Sub SvuotaLivelliEStili()
            m_livelli.Svuota()
            m_stili.Svuota()
        End Sub

        ''' <summary>Draws every figure, layer by layer, through tr_rf and the given sheet-to-device transform.</summary>
        Friend Sub Disegna(dis As WGdiDisegnatore, tr_fd As G2dTrasf)
            Dim opzd As New Cad.OpzDisegno
            For Each l As CadLivello In m_livelli.Elenco
                dis.Livello = l.Nome
                For Each o As CadOggetto In l.Oggetti
                    o.Disegna(dis, m_tr_rf, tr_fd, m_stili, opzd)
                Next
            Next
        End Sub

        ''' <summary>The sheet-space extent of everything drawn (texts estimated), or Nothing for an empty drawing.</summary>
        Friend Function Estensione() As G2dRett
            Dim dis As New WGdiDisegnatore()
            Disegna(dis, New G2dTrasf())
            Return dis.Estensione()
        End Function

        ''' <summary>The whole drawing in a bitmap whose longer side has npixmax pixels, with a small margin.</summary>
        Friend Function Immagine(npixmax As Integer) As Bitmap
            npixmax = Math.Max(npixmax, 1)
            Dim est As G2dRett = Estensione()
            Dim margine As Integer = Math.Max(2, CInt(npixmax * 0.02))
            Dim interno As Integer = Math.Max(1, npixmax - 2 * margine)
            Dim w As Integer = npixmax, h As Integer = npixmax
            Dim tr_fd As New G2dTrasf()
            If est IsNot Nothing Then
                Dim lato As Double = Math.Max(est.Base, est.Altezza)
                Dim s As Double = If(lato > 0, interno / lato, 1.0)
                If est.Base >= est.Altezza Then
                    h = Math.Max(1, CInt(Math.Round(est.Altezza * s)) + 2 * margine)
                Else
                    w = Math.Max(1, CInt(Math.Round(est.Base * s)) + 2 * margine)
                End If
                Dim cx As Double = (est.PMin.x + est.PMax.x) / 2, cy As Double = (est.PMin.y + est.PMax.y) / 2
                tr_fd.Imposta(s, w / 2.0 - s * cx, h / 2.0 + s * cy, True)
            End If
            Dim bmp As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(m_sfondo)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                If est IsNot Nothing Then Disegna(New WGdiDisegnatore(g), tr_fd)
            End Using
            Return bmp
        End Function
    End Class

End Namespace
