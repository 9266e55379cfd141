' Replacement for the maker's OmniaIS library (not available): the drawing control, written from its callers in src/.

Namespace OmniaIS

    ''' <summary>
    ''' A control that holds a drawing in model units and paints it with GDI+, layer by layer, inside a
    ''' frame of CadMarginiPixel pixels. CadVistaOttimizza fits the drawing to the view (and the fit is kept
    ''' on resizing until the wheel zooms); the wheel zooms about the mouse. The left button raises
    ''' ISCadMouseClick and every move ISCadMouseMove, with the point in model coordinates. With
    ''' CadTrappolaAttiva and the grid kind on, points are snapped to the grid (CadTrappolaGrigliaPassoX/Y,
    ''' within CadTrappolaDistanza pixels) and the grid is shown. Grips: the control points of the custom
    ''' elements on layers enabled with CadNodiAttivaLivello (and selectable) are shown as small squares;
    ''' CadNodiBlocca catches those near a point, which AppComandiStandard.CadSpostaNodi then moves.
    ''' </summary>
    Public Class CtrMiniCad
        Inherits UserControl
        Implements ICadDisegno, ISupportInitialize

        Public Enum ModoMargini
            ''' <summary>A frame of CadMarginiPixel pixels around the drawing area.</summary>
            Dimensione
        End Enum

        ''' <summary>A mouse event of the drawing: PuntoReale is the mouse position in model coordinates.</summary>
        Public Class ISCadMouseEventArgs
            Inherits EventArgs

            Public ReadOnly Property PuntoReale As G2dPunto

            Public Sub New(puntoReale As G2dPunto)
                Me.PuntoReale = puntoReale
            End Sub
        End Class

        ''' <summary>A caught grip: the element, the index of its control point and where it was.</summary>
        Friend Structure NodoBloccato
            Friend Elemento As CadElemento
            Friend Indice As Integer
            Friend Origine As G2dPunto
        End Structure

        Public Event ISCadMouseClick(sender As Object, e As ISCadMouseEventArgs)
        Public Event ISCadMouseMove(sender As Object, e As ISCadMouseEventArgs)

        Private ReadOnly m_dis As New CadDisegno
        ' sheet to device: x' = s x + dx, y' = -s y + dy
        Private ReadOnly m_vista As New G2dTrasf(1.0, 0.0, 0.0, True)
        Private m_adattata As Boolean = True
        Private m_vistaFatta As Boolean
        Private m_margineAdatta As Integer
        Private m_sospeso As Boolean
        Private m_inInit As Boolean

        Private m_spessoreMassimo As Integer = 100
        Private m_marginiColore As Color = SystemColors.ControlLight
        Private m_marginiPixel As Integer = 15
        Private m_modoMargini As ModoMargini = ModoMargini.Dimensione
        Private m_nodiAttivi As Boolean = True
        Private m_nodiDistanza As Integer = 15
        Private m_trappolaDistanza As Integer = 15
        Private m_trappolaAttiva As Boolean
        Private m_trappolaGriglia As Boolean
        Private m_passoX As Double
        Private m_passoY As Double
        Private ReadOnly m_bloccati As New List(Of NodoBloccato)

        Private Const LatoNodo As Integer = 7

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        End Sub

        ' ---------------------------------------------------------------- ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_inInit = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_inInit = False
            Ridisegna()
        End Sub

        ' ---------------------------------------------------------------- properties

        ''' <summary>The widest line painted, in pixels.</summary>
        <DefaultValue(100)>
        Public Property CadDisegnoSpessoreMassimo As Integer
            Get
                Return m_spessoreMassimo
            End Get
            Set(value As Integer)
                m_spessoreMassimo = value
                Ridisegna()
            End Set
        End Property

        ''' <summary>The colour of the frame around the drawing area.</summary>
        Public Property CadMarginiColoreSfondo As Color
            Get
                Return m_marginiColore
            End Get
            Set(value As Color)
                m_marginiColore = value
                Ridisegna()
            End Set
        End Property

        <DefaultValue(15)>
        Public Property CadMarginiPixel As Integer
            Get
                Return m_marginiPixel
            End Get
            Set(value As Integer)
                m_marginiPixel = Math.Max(0, value)
                Ridisegna()
            End Set
        End Property

        Public Property CadModoMargini As ModoMargini
            Get
                Return m_modoMargini
            End Get
            Set(value As ModoMargini)
                m_modoMargini = value
            End Set
        End Property

        ''' <summary>Master switch of the grips.</summary>
        <DefaultValue(True)>
        Public Property CadNodiAttivi As Boolean
            Get
                Return m_nodiAttivi
            End Get
            Set(value As Boolean)
                m_nodiAttivi = value
                Ridisegna()
            End Set
        End Property

        ''' <summary>How near (pixels) a click must be to catch a grip.</summary>
        <DefaultValue(15)>
        Public Property CadNodiDistanza As Integer
            Get
                Return m_nodiDistanza
            End Get
            Set(value As Integer)
                m_nodiDistanza = value
            End Set
        End Property

        ''' <summary>Kept for the designer; it changes nothing here.</summary>
        <DefaultValue(False)>
        Public Property CadSoloLimitiTZ As Boolean

        ''' <summary>How near (pixels) a point must be to a grid point to be snapped to it.</summary>
        <DefaultValue(15)>
        Public Property CadTrappolaDistanza As Integer
            Get
                Return m_trappolaDistanza
            End Get
            Set(value As Integer)
                m_trappolaDistanza = value
            End Set
        End Property

        ''' <summary>The background of the drawing area (and of CadImmagineBitmap).</summary>
        Public Property CadColoreSfondo As Color
            Get
                Return m_dis.ColoreSfondo
            End Get
            Set(value As Color)
                m_dis.ColoreSfondo = value
                Ridisegna()
            End Set
        End Property

        ''' <summary>True while the drawing is being rebuilt: no repaint until it is set back to False.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property CadSospendiDisegno As Boolean
            Get
                Return m_sospeso
            End Get
            Set(value As Boolean)
                m_sospeso = value
                If Not value Then Ridisegna()
            End Set
        End Property

        <Browsable(False)>
        Public ReadOnly Property CadLivelli As CadInsLivelli Implements ICadDisegno.Livelli
            Get
                Return m_dis.Livelli
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property CadStili As CadInsStili Implements ICadDisegno.Stili
            Get
                Return m_dis.Stili
            End Get
        End Property

        Friend ReadOnly Property Disegno As CadDisegno
            Get
                Return m_dis
            End Get
        End Property

        ' ---------------------------------------------------------------- drawing content (ICadDisegno)

        Public Sub CadAggiungiElemento(e As CadElemento) Implements ICadDisegno.AggiungiElemento
            m_dis.AggiungiElemento(e)
            Ridisegna()
        End Sub

        Public Sub CadAggiungiSegmento(p0 As G2dPunto, p1 As G2dPunto, livello As String, colore As Color, Optional stileTratto As Integer = -1) Implements ICadDisegno.AggiungiSegmento
            m_dis.AggiungiSegmento(p0, p1, livello, colore, stileTratto)
            Ridisegna()
        End Sub

        Public Sub CadAggiungiPolilinea(pol As G2dPolilinea, livello As String, colore As Color, Optional stileTratto As Integer = -1) Implements ICadDisegno.AggiungiPolilinea
            m_dis.AggiungiPolilinea(pol, livello, colore, stileTratto)
            Ridisegna()
        End Sub

        Public Sub CadAggiungiPoligono(pol As G2dPoligono, livello As String, colore As Color, Optional stileTratto As Integer = -1, Optional stileRetino As Integer = -1) Implements ICadDisegno.AggiungiPoligono
            m_dis.AggiungiPoligono(pol, livello, colore, stileTratto, stileRetino)
            Ridisegna()
        End Sub

        Public Sub CadAggiungiCerchio(centro As G2dPunto, raggio As Double, livello As String, colore As Color, Optional stileTratto As Integer = -1, Optional stileRetino As Integer = -1) Implements ICadDisegno.AggiungiCerchio
            m_dis.AggiungiCerchio(centro, raggio, livello, colore, stileTratto, stileRetino)
            Ridisegna()
        End Sub

        Public Sub CadAggiungiTesto(p As G2dPunto, testo As String, angolo As Double, al As G2d.Allineamento, livello As String, colore As Color, Optional stileTesto As Integer = -1) Implements ICadDisegno.AggiungiTesto
            m_dis.AggiungiTesto(p, testo, angolo, al, livello, colore, stileTesto)
            Ridisegna()
        End Sub

        Public Sub CadAggiungiQuota(p1 As G2dPunto, p2 As G2dPunto, pLinea As G2dPunto, tipo As Cad.TipoQuota, testo As String, al As G2d.Allineamento, livello As String, colore As Color) Implements ICadDisegno.AggiungiQuota
            m_dis.AggiungiQuota(p1, p2, pLinea, tipo, testo, al, livello, colore)
            Ridisegna()
        End Sub

        Public Sub CadSvuotaLivelloAttivo() Implements ICadDisegno.SvuotaLivelloAttivo
            m_dis.SvuotaLivelloAttivo()
            Ridisegna()
        End Sub

        ''' <summary>Removes every layer and style (layer "0" and the default styles stay).</summary>
        Public Sub CadSvuotaLivelliEStili()
            m_dis.SvuotaLivelliEStili()
            Ridisegna()
        End Sub

        ''' <summary>The whole drawing in a bitmap whose longer side has npixmax pixels.</summary>
        Public Function CadImmagineBitmap(npixmax As Integer) As Bitmap
            Return m_dis.Immagine(npixmax)
        End Function

        ' ---------------------------------------------------------------- view

        ''' <summary>The drawing area: the client area less the frame.</summary>
        Private Function AreaDisegno() As Rectangle
            Dim r As Rectangle = ClientRectangle
            r.Inflate(-m_marginiPixel, -m_marginiPixel)
            If r.Width < 1 Then r.Width = 1
            If r.Height < 1 Then r.Height = 1
            Return r
        End Function

        ''' <summary>Fits the whole drawing into the drawing area, leaving margine more pixels on each side.</summary>
        Public Sub CadVistaOttimizza(Optional margine As Integer = 0)
            m_adattata = True
            m_margineAdatta = margine
            Adatta()
            Ridisegna()
        End Sub

        Private Sub Adatta()
            Dim est As G2dRett = m_dis.Estensione()
            If est Is Nothing Then Return
            Dim a As Rectangle = AreaDisegno()
            Dim aw As Double = Math.Max(1, a.Width - 2 * m_margineAdatta)
            Dim ah As Double = Math.Max(1, a.Height - 2 * m_margineAdatta)
            Dim s As Double
            If est.Base > 0 AndAlso est.Altezza > 0 Then
                s = Math.Min(aw / est.Base, ah / est.Altezza)
            ElseIf est.Base > 0 Then
                s = aw / est.Base
            ElseIf est.Altezza > 0 Then
                s = ah / est.Altezza
            Else
                s = If(m_vista.Scala > 0, m_vista.Scala, 1.0)
            End If
            Dim cx As Double = (est.PMin.x + est.PMax.x) / 2, cy As Double = (est.PMin.y + est.PMax.y) / 2
            m_vista.Imposta(s, a.X + a.Width / 2.0 - s * cx, a.Y + a.Height / 2.0 + s * cy, True)
            m_vistaFatta = True
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            If m_adattata AndAlso Width > 0 AndAlso Height > 0 Then Adatta()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If e.Delta = 0 Then Return
            Dim f As Double = Math.Pow(1.2, e.Delta / 120.0)
            ' keep the sheet point under the mouse where it is
            Dim s As Double = m_vista.Scala
            Dim xs As Double = (e.X - m_vista.Dx) / s, ys As Double = (m_vista.Dy - e.Y) / s
            Dim s1 As Double = s * f
            m_vista.Imposta(s1, e.X - s1 * xs, e.Y + s1 * ys, True)
            m_adattata = False
            m_vistaFatta = True
            Ridisegna()
        End Sub

        ''' <summary>Model point under a device point.</summary>
        Private Function PuntoModello(x As Integer, y As Integer) As G2dPunto
            Dim inv As New G2dTrasf(), invRf As New G2dTrasf()
            m_vista.Inversa(inv)
            m_dis.TrasfRF.Inversa(invRf)
            Return invRf.Trasforma(inv.Trasforma(New G2dPunto(x, y)))
        End Function

        Private Function PuntoDispositivo(p As G2dPunto) As G2dPunto
            Return m_vista.Trasforma(m_dis.TrasfRF.Trasforma(p))
        End Function

        ''' <summary>Repaints, unless painting is suspended.</summary>
        Friend Sub Ridisegna()
            If m_sospeso OrElse m_inInit Then Return
            Invalidate()
        End Sub

        ' ---------------------------------------------------------------- painting

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Using b As New SolidBrush(m_marginiColore)
                g.FillRectangle(b, ClientRectangle)
            End Using
            Dim a As Rectangle = AreaDisegno()
            Using b As New SolidBrush(m_dis.ColoreSfondo)
                g.FillRectangle(b, a)
            End Using
            If Not m_vistaFatta Then Adatta()
            Dim stato As GraphicsState = g.Save()
            g.SetClip(a)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            DisegnaGriglia(g, a)
            Dim dis As New WGdiDisegnatore(g)
            dis.SpessoreMassimo = m_spessoreMassimo
            m_dis.Disegna(dis, m_vista)
            DisegnaNodi(g)
            g.Restore(stato)
            MyBase.OnPaint(e)
        End Sub

        Private Function GrigliaInUso() As Boolean
            Return m_trappolaAttiva AndAlso m_trappolaGriglia
        End Function

        ''' <summary>Grid points as dots, when snapping to the grid is on and they are at least 8 pixels apart.</summary>
        Private Sub DisegnaGriglia(g As Graphics, a As Rectangle)
            If Not GrigliaInUso() OrElse Not (m_passoX > 0) OrElse Not (m_passoY > 0) Then Return
            Dim s As Double = m_vista.Scala * Math.Abs(m_dis.TrasfRF.Scala)
            If m_passoX * s < 8 OrElse m_passoY * s < 8 Then Return
            Dim p0 As G2dPunto = PuntoModello(a.Left, a.Bottom), p1 As G2dPunto = PuntoModello(a.Right, a.Top)
            Dim i0 As Long = CLng(Math.Ceiling(Math.Min(p0.x, p1.x) / m_passoX)), i1 As Long = CLng(Math.Floor(Math.Max(p0.x, p1.x) / m_passoX))
            Dim j0 As Long = CLng(Math.Ceiling(Math.Min(p0.y, p1.y) / m_passoY)), j1 As Long = CLng(Math.Floor(Math.Max(p0.y, p1.y) / m_passoY))
            Using b As New SolidBrush(Color.FromArgb(160, Color.Gray))
                For i As Long = i0 To i1
                    For j As Long = j0 To j1
                        Dim q As G2dPunto = PuntoDispositivo(New G2dPunto(i * m_passoX, j * m_passoY))
                        g.FillRectangle(b, CSng(q.x - 1), CSng(q.y - 1), 2.0F, 2.0F)
                    Next
                Next
            End Using
        End Sub

        ''' <summary>The elements whose grips are in use.</summary>
        Private Iterator Function ElementiConNodi() As IEnumerable(Of CadElemento)
            If Not m_nodiAttivi Then Return
            For Each l As CadLivello In m_dis.Livelli.Elenco
                If Not (l.NodiAttivi AndAlso l.Selezionabile) Then Continue For
                For Each o As CadOggetto In l.Oggetti
                    Dim oe As CadOggElemento = TryCast(o, CadOggElemento)
                    If oe IsNot Nothing Then Yield oe.Elemento
                Next
            Next
        End Function

        Private Sub DisegnaNodi(g As Graphics)
            g.SmoothingMode = SmoothingMode.None
            Using pn As New Pen(Color.Blue), bianco As New SolidBrush(Color.White), rosso As New SolidBrush(Color.Red)
                For Each el As CadElemento In ElementiConNodi()
                    For i As Integer = 0 To el.PcNum - 1
                        Dim q As G2dPunto = PuntoDispositivo(el.PcVal(i))
                        Dim r As New Rectangle(CInt(Math.Round(q.x)) - LatoNodo \ 2, CInt(Math.Round(q.y)) - LatoNodo \ 2, LatoNodo, LatoNodo)
                        g.FillRectangle(If(Bloccato(el, i), rosso, bianco), r)
                        g.DrawRectangle(pn, r)
                    Next
                Next
            End Using
        End Sub

        Private Function Bloccato(el As CadElemento, i As Integer) As Boolean
            For Each n As NodoBloccato In m_bloccati
                If n.Elemento Is el AndAlso n.Indice = i Then Return True
            Next
            Return False
        End Function

        ' ---------------------------------------------------------------- grips

        ''' <summary>Shows the grips of the custom elements on that layer (by position, see CadLivelli.IndiceDi).</summary>
        Public Sub CadNodiAttivaLivello(indiceLivello As Integer, modo As MCSelezione)
            Dim el As List(Of CadLivello) = m_dis.Livelli.Elenco
            If indiceLivello < 0 OrElse indiceLivello >= el.Count Then Return
            el(indiceLivello).NodiAttivi = True
            Ridisegna()
        End Sub

        ''' <summary>No grips on any layer; the caught ones are released.</summary>
        Public Sub CadNodiAttivaNessuno()
            For Each l As CadLivello In m_dis.Livelli.Elenco
                l.NodiAttivi = False
            Next
            m_bloccati.Clear()
            Ridisegna()
        End Sub

        ''' <summary>
        ''' Catches the grip nearest to p (within CadNodiDistanza pixels) together with every grip on the
        ''' same spot, and returns its position; with none near, nothing is caught and p is returned.
        ''' </summary>
        Public Function CadNodiBlocca(p As G2dPunto) As G2dPunto
            m_bloccati.Clear()
            Dim pd As G2dPunto = PuntoDispositivo(p)
            Dim migliore As Double = m_nodiDistanza
            Dim trovato As Boolean = False
            Dim pm As G2dPunto = p
            For Each el As CadElemento In ElementiConNodi()
                For i As Integer = 0 To el.PcNum - 1
                    Dim d As Double = G2d.DistanzaPuntoPunto(pd, PuntoDispositivo(el.PcVal(i)))
                    If d <= migliore Then
                        migliore = d
                        pm = el.PcVal(i)
                        trovato = True
                    End If
                Next
            Next
            If trovato Then
                Dim pmd As G2dPunto = PuntoDispositivo(pm)
                For Each el As CadElemento In ElementiConNodi()
                    For i As Integer = 0 To el.PcNum - 1
                        Dim q As G2dPunto = el.PcVal(i)
                        If G2d.DistanzaPuntoPunto(pmd, PuntoDispositivo(q)) <= 0.5 Then
                            m_bloccati.Add(New NodoBloccato With {.Elemento = el, .Indice = i, .Origine = q})
                        End If
                    Next
                Next
            End If
            Ridisegna()
            Return pm
        End Function

        <Browsable(False)>
        Public ReadOnly Property CadNodiBloccati As Integer
            Get
                Return m_bloccati.Count
            End Get
        End Property

        Friend Function NodiBloccati() As List(Of NodoBloccato)
            Return New List(Of NodoBloccato)(m_bloccati)
        End Function

        Friend Sub NodiRilascia()
            m_bloccati.Clear()
            Ridisegna()
        End Sub

        ' ---------------------------------------------------------------- snapping

        Public Sub CadTrappolaAttivaTutti(attivo As Boolean)
            m_trappolaGriglia = attivo
            Ridisegna()
        End Sub

        Public Sub CadTrappolaAttivaTipo(tipo As CadTipoTrappola, attivo As Boolean)
            If tipo = CadTipoTrappola.Griglia Then m_trappolaGriglia = attivo
            Ridisegna()
        End Sub

        ''' <summary>Master switch of snapping.</summary>
        <DefaultValue(False)>
        Public Property CadTrappolaAttiva As Boolean
            Get
                Return m_trappolaAttiva
            End Get
            Set(value As Boolean)
                m_trappolaAttiva = value
                Ridisegna()
            End Set
        End Property

        ''' <summary>Grid step along x in model units; zero or negative = no snapping along x.</summary>
        <Browsable(False)>
        Public Property CadTrappolaGrigliaPassoX As Double
            Get
                Return m_passoX
            End Get
            Set(value As Double)
                m_passoX = value
                Ridisegna()
            End Set
        End Property

        <Browsable(False)>
        Public Property CadTrappolaGrigliaPassoY As Double
            Get
                Return m_passoY
            End Get
            Set(value As Double)
                m_passoY = value
                Ridisegna()
            End Set
        End Property

        ''' <summary>The point snapped to the grid when snapping is on and a grid point is near enough; else p.</summary>
        Friend Function Intrappola(p As G2dPunto) As G2dPunto
            If Not GrigliaInUso() Then Return p
            Dim q As G2dPunto = p
            If m_passoX > 0 Then q.x = Math.Round(p.x / m_passoX) * m_passoX
            If m_passoY > 0 Then q.y = Math.Round(p.y / m_passoY) * m_passoY
            If G2d.DistanzaPuntoPunto(PuntoDispositivo(p), PuntoDispositivo(q)) <= m_trappolaDistanza Then Return q
            Return p
        End Function

        ' ---------------------------------------------------------------- mouse

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Not Focused Then Focus()
            If e.Button = MouseButtons.Left Then
                RaiseEvent ISCadMouseClick(Me, New ISCadMouseEventArgs(PuntoModello(e.X, e.Y)))
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            RaiseEvent ISCadMouseMove(Me, New ISCadMouseEventArgs(PuntoModello(e.X, e.Y)))
        End Sub

    End Class

End Namespace
