' Replacement for the maker's OmniaIS library (not available): the shared drawing functions (Cad) and the GDI+ drawer, written from their callers in src/.

Namespace OmniaIS

    ''' <summary>
    ''' What a drawing pass is handed: in the painting mode a GDI+ Graphics; in the measuring mode it
    ''' collects the extent of whatever is drawn (in the coordinates after tr_fd); in the recording
    ''' mode it writes what is drawn, in model coordinates, to a DXF writer under the current layer.
    ''' </summary>
    Public NotInheritable Class WGdiDisegnatore

        Friend Enum Modo
            Disegno
            Misura
            Registrazione
        End Enum

        Friend ReadOnly Modalita As Modo
        Friend ReadOnly Grafica As Graphics
        ''' <summary>The widest line drawn, in pixels.</summary>
        Friend SpessoreMassimo As Single = 100.0F

        ' measuring
        Private m_haMisura As Boolean
        Private m_min As G2dPunto
        Private m_max As G2dPunto

        ' recording
        Friend ReadOnly Dxf As DxfScrittore
        Friend Livello As String = "0"

        Friend Sub New(g As Graphics)
            Modalita = Modo.Disegno
            Grafica = g
        End Sub

        Friend Sub New()
            Modalita = Modo.Misura
        End Sub

        Friend Sub New(dxf As DxfScrittore)
            Modalita = Modo.Registrazione
            Me.Dxf = dxf
        End Sub

        Friend Sub Misura(p As G2dPunto)
            If Double.IsNaN(p.x) OrElse Double.IsNaN(p.y) OrElse Double.IsInfinity(p.x) OrElse Double.IsInfinity(p.y) Then Return
            If Not m_haMisura Then
                m_min = p
                m_max = p
                m_haMisura = True
            Else
                m_min = New G2dPunto(Math.Min(m_min.x, p.x), Math.Min(m_min.y, p.y))
                m_max = New G2dPunto(Math.Max(m_max.x, p.x), Math.Max(m_max.y, p.y))
            End If
        End Sub

        ''' <summary>The extent measured so far, or Nothing when nothing was drawn.</summary>
        Friend Function Estensione() As G2dRett
            If Not m_haMisura Then Return Nothing
            Return New G2dRett(m_min, m_max)
        End Function
    End Class

    ''' <summary>
    ''' Shared drawing functions. A figure is given in model coordinates and goes through tr_rf
    ''' (model to sheet) and then tr_fd (sheet to device).
    ''' </summary>
    Public NotInheritable Class Cad

        Private Sub New()
        End Sub

        ''' <summary>How the sizes of a style are read (see CadStile).</summary>
        Public Enum DimensioniStile
            Modello
            Assolute
            FissateAlNomeStile
        End Enum

        Public Enum TipoQuota
            Orizzontale
            Verticale
        End Enum

        ''' <summary>Options of one drawing pass, handed on from DisegnaElemento to the Disegna* functions.</summary>
        Public Class OpzDisegno
            Friend Sub New()
        End Sub
        End Class

        ''' <summary>DXF export options: EsportaRetini = also write the fills (as solid triangles).</summary>
        Public Class OpzEsportaDxf
            Public EsportaRetini As Boolean = True
        End Class

        ' ---------------------------------------------------------------- public drawing functions

        Public Shared Sub DisegnaSegmento(dis As WGdiDisegnatore, s As G2dSegmento, tr_rf As G2dTrasf, tr_fd As G2dTrasf, colore As Color, st As CadStileTratto, opzd As OpzDisegno)
            DisegnaLinea(dis, {s.Punto0, s.Punto1}, False, tr_rf, tr_fd, colore, st, Nothing)
        End Sub

        ''' <summary>A circle: its outline with st and, when sr (or st) has a fill, its inside.</summary>
        Public Shared Sub DisegnaCerchio(dis As WGdiDisegnatore, c As G2dCerchio, tr_rf As G2dTrasf, tr_fd As G2dTrasf, colore As Color, st As CadStileTratto, sr As CadStileRetino, opzd As OpzDisegno)
            Dim tinta As CadDatiTinta = TintaChiusa(st, sr)
            Select Case dis.Modalita
                Case WGdiDisegnatore.Modo.Disegno
                    Dim pc As PointF = Mappa(c.Centro, tr_rf, tr_fd)
                    Dim r As Single = CSng(tr_fd.Trasforma(tr_rf.Trasforma(c.Raggio)))
                    Dim rect As New RectangleF(pc.X - r, pc.Y - r, 2 * r, 2 * r)
                    If tinta IsNot Nothing AndAlso r > 0 Then
                        Using b As Brush = Pennello(tinta, colore, rect, tr_rf, tr_fd)
                            dis.Grafica.FillEllipse(b, rect)
                        End Using
                    End If
                    Using p As Pen = Penna(dis, st.Tratto, st.DimensioniStile, colore, tr_rf, tr_fd)
                        dis.Grafica.DrawEllipse(p, rect)
                    End Using
                Case WGdiDisegnatore.Modo.Misura
                    Dim pc As G2dPunto = tr_fd.Trasforma(tr_rf.Trasforma(c.Centro))
                    Dim r As Double = tr_fd.Trasforma(tr_rf.Trasforma(c.Raggio))
                    dis.Misura(pc.Traslato(-r, -r))
                    dis.Misura(pc.Traslato(r, r))
                Case WGdiDisegnatore.Modo.Registrazione
                    If tinta IsNot Nothing AndAlso dis.Dxf.EsportaRetini Then
                        Dim n As Integer = 72
                        Dim pts(n - 1) As G2dPunto
                        For i As Integer = 0 To n - 1
                            Dim a As Double = 2 * Math.PI * i / n
                            pts(i) = c.Centro.Traslato(c.Raggio * Math.Cos(a), c.Raggio * Math.Sin(a))
                        Next
                        dis.Dxf.Riempimento(dis.Livello, pts, tinta.ColoreRappresentativo(colore))
                    End If
                    dis.Dxf.Cerchio(dis.Livello, c.Centro, c.Raggio, colore)
            End Select
        End Sub

        ''' <summary>
        ''' A text, possibly of several lines (vbCrLf or vbLf), at p with the angle in degrees. The
        ''' horizontal alignment is the justification: Sinistra/Centro/Destra = p is on the left edge, the
        ''' centre, the right edge of the text (the lines are justified among themselves the same way).
        ''' The vertical alignment says where the text lies, in its own reading direction: Sopra = above p,
        ''' Centro = centred on p, Sotto (= Basso) = below p. A box is drawn behind it when the style asks
        ''' for a background or a border.
        ''' </summary>
        Public Shared Sub DisegnaTesto(dis As WGdiDisegnatore, p As G2dPunto, testo As String, angolo As Double, al As G2d.Allineamento, tr_rf As G2dTrasf, tr_fd As G2dTrasf, colore As Color, st As CadStileTesto, opzd As OpzDisegno)
            Dim righe As String() = DividiRighe(testo)
            If righe.Length = 0 Then Return
            Dim h As Double = st.Testo.Altezza
            Select Case dis.Modalita
                Case WGdiDisegnatore.Modo.Disegno
                    DisegnaTestoGdi(dis, p, righe, angolo, al, tr_rf, tr_fd, colore, st)
                Case WGdiDisegnatore.Modo.Misura
                    ' estimate: 0.6 h per character, 1.2 h per line, plus the box margin
                    Dim hs As Double = tr_fd.Trasforma(tr_rf.Trasforma(h))
                    Dim larg As Integer = 0
                    For Each r As String In righe
                        larg = Math.Max(larg, r.Length)
                    Next
                    Dim w As Double = 0.6 * hs * larg, ht As Double = 1.2 * hs * righe.Length
                    Dim x0 As Double = -FrazOriz(al) * w, y0 As Double = -FrazVert(al) * ht
                    Dim pad As Double = 0.2 * hs
                    Dim pd As G2dPunto = tr_fd.Trasforma(tr_rf.Trasforma(p))
                    Dim a As Double = angolo * Math.PI / 180.0
                    Dim sy As Integer = SegnoY(tr_rf, tr_fd)
                    For Each cx As Double In {x0 - pad, x0 + w + pad}
                        For Each cy As Double In {y0 - pad, y0 + ht + pad}
                            ' (cx, cy) in the text frame, y upwards, turned by the angle
                            Dim ux As Double = cx * Math.Cos(a) - cy * Math.Sin(a)
                            Dim uy As Double = cx * Math.Sin(a) + cy * Math.Cos(a)
                            dis.Misura(New G2dPunto(pd.x + ux, pd.y + sy * uy))
                        Next
                    Next
                Case WGdiDisegnatore.Modo.Registrazione
                    dis.Dxf.Testo(dis.Livello, p, h, righe, angolo, al, ColoreTesto(st, colore))
            End Select
        End Sub

        ''' <summary>
        ''' The whole drawing fitted into a bitmap whose longer side has npixmax pixels, on the drawing's
        ''' background colour (a CadDisegno or a CtrMiniCad).
        ''' </summary>
        Public Shared Function ImmagineBitmap(d As ICadDisegno, npixmax As Integer) As Image
            Return CadDisegno.Di(d).Immagine(npixmax)
        End Function

        ' ---------------------------------------------------------------- internal helpers

        ''' <summary>
        ''' A polyline (closed when chiusa) with the line style st; when chiusa, the inside is filled from
        ''' sr or, when sr has no fill, from st's own fill.
        ''' </summary>
        Friend Shared Sub DisegnaLinea(dis As WGdiDisegnatore, pts As IList(Of G2dPunto), chiusa As Boolean, tr_rf As G2dTrasf, tr_fd As G2dTrasf, colore As Color, st As CadStileTratto, sr As CadStileRetino)
            If pts.Count = 0 Then Return
            Dim tinta As CadDatiTinta = If(chiusa, TintaChiusa(st, sr), Nothing)
            Select Case dis.Modalita
                Case WGdiDisegnatore.Modo.Disegno
                    Dim pd(pts.Count - 1) As PointF
                    For i As Integer = 0 To pts.Count - 1
                        pd(i) = Mappa(pts(i), tr_rf, tr_fd)
                    Next
                    If tinta IsNot Nothing AndAlso pd.Length >= 3 Then
                        Using b As Brush = Pennello(tinta, colore, Contorno(pd), tr_rf, tr_fd)
                            dis.Grafica.FillPolygon(b, pd)
                        End Using
                    End If
                    If pd.Length = 1 Then Return
                    Using p As Pen = Penna(dis, st.Tratto, st.DimensioniStile, colore, tr_rf, tr_fd)
                        If chiusa AndAlso pd.Length >= 3 Then
                            dis.Grafica.DrawPolygon(p, pd)
                        Else
                            dis.Grafica.DrawLines(p, pd)
                        End If
                    End Using
                Case WGdiDisegnatore.Modo.Misura
                    For Each q As G2dPunto In pts
                        dis.Misura(tr_fd.Trasforma(tr_rf.Trasforma(q)))
                    Next
                Case WGdiDisegnatore.Modo.Registrazione
                    If tinta IsNot Nothing AndAlso dis.Dxf.EsportaRetini AndAlso pts.Count >= 3 Then
                        dis.Dxf.Riempimento(dis.Livello, pts, tinta.ColoreRappresentativo(colore))
                    End If
                    If pts.Count = 2 AndAlso Not chiusa Then
                        dis.Dxf.Linea(dis.Livello, pts(0), pts(1), colore)
                    ElseIf pts.Count >= 2 Then
                        dis.Dxf.Polilinea(dis.Livello, pts, chiusa, colore)
                    End If
            End Select
        End Sub

        Friend Shared Function Mappa(p As G2dPunto, tr_rf As G2dTrasf, tr_fd As G2dTrasf) As PointF
            Dim q As G2dPunto = tr_fd.Trasforma(tr_rf.Trasforma(p))
            Return New PointF(CSng(q.x), CSng(q.y))
        End Function

        ''' <summary>A size in pixels: Modello sizes go through both transforms; the others are pixels already.</summary>
        Friend Shared Function Pixel(v As Double, ds As DimensioniStile, tr_rf As G2dTrasf, tr_fd As G2dTrasf) As Double
            If ds = DimensioniStile.Modello Then Return tr_fd.Trasforma(tr_rf.Trasforma(v))
            Return v
        End Function

        Friend Shared Function Penna(dis As WGdiDisegnatore, t As CadDatiTratto, ds As DimensioniStile, colore As Color, tr_rf As G2dTrasf, tr_fd As G2dTrasf) As Pen
            Dim w As Double = Pixel(t.Spessore, ds, tr_rf, tr_fd)
            w = Math.Min(Math.Max(w, 1.0), Math.Max(dis.SpessoreMassimo, 1.0F))
            Dim p As New Pen(colore, CSng(w))
            p.LineJoin = LineJoin.Round
            Dim tr As Single() = t.Tratteggio
            If tr IsNot Nothing AndAlso tr.Length >= 2 Then
                ' dash lengths in the units of the thickness, handed to GDI+ in units of the pen width
                Dim mot(tr.Length - 1) As Single
                Dim ok As Boolean = True
                For i As Integer = 0 To tr.Length - 1
                    Dim l As Double = Pixel(tr(i), ds, tr_rf, tr_fd) / w
                    If Not (l > 0.01) Then ok = False
                    mot(i) = CSng(Math.Max(l, 0.01))
                Next
                If ok Then p.DashPattern = mot
            Else
                p.StartCap = LineCap.Round
                p.EndCap = LineCap.Round
            End If
            Return p
        End Function

        ''' <summary>The fill of a closed figure: the hatch style's, else the line style's own, else Nothing.</summary>
        Private Shared Function TintaChiusa(st As CadStileTratto, sr As CadStileRetino) As CadDatiTinta
            If sr IsNot Nothing AndAlso sr.UsaRiempimento Then Return sr.Riempimento
            If st IsNot Nothing AndAlso st.UsaRiempimento Then Return st.Riempimento
            Return Nothing
        End Function

        Friend Shared Function Pennello(t As CadDatiTinta, colore As Color, rect As RectangleF, tr_rf As G2dTrasf, tr_fd As G2dTrasf) As Brush
            Select Case t.Tipo
                Case CadDatiTinta.TipoRetino.Motivo
                    Dim c As Color = If(t.MotivoColore.IsEmpty, colore, t.MotivoColore)
                    Return New HatchBrush(HatchStyle.BackwardDiagonal, c, Color.Transparent)
                Case CadDatiTinta.TipoRetino.GradLin
                    If rect.Width < 1 Then rect.Width = 1
                    If rect.Height < 1 Then rect.Height = 1
                    ' angles are anticlockwise in the model; GDI+ turns clockwise on a y-down device
                    Dim a As Single = t.GradLinAngolo
                    If SegnoY(tr_rf, tr_fd) < 0 Then a = -a
                    Return New LinearGradientBrush(rect, t.GradLinColore0, t.GradLinColore1, a, True)
                Case Else
                    Return New SolidBrush(If(t.Colore.IsEmpty, colore, t.Colore))
            End Select
        End Function

        Private Shared Function Contorno(pd As PointF()) As RectangleF
            Dim x0 As Single = pd(0).X, x1 As Single = pd(0).X, y0 As Single = pd(0).Y, y1 As Single = pd(0).Y
            For Each q As PointF In pd
                x0 = Math.Min(x0, q.X) : x1 = Math.Max(x1, q.X)
                y0 = Math.Min(y0, q.Y) : y1 = Math.Max(y1, q.Y)
            Next
            Return New RectangleF(x0, y0, x1 - x0, y1 - y0)
        End Function

        ''' <summary>-1 when the two transforms together turn the y axis upside down (model y-up to device y-down).</summary>
        Private Shared Function SegnoY(tr_rf As G2dTrasf, tr_fd As G2dTrasf) As Integer
            Return If(tr_rf.InvertiY Xor tr_fd.InvertiY, -1, 1)
        End Function

        ''' <summary>The angle (degrees, anticlockwise in the model) as GDI+ turns it (clockwise on a y-down device).</summary>
        Private Shared Function AngoloDispositivo(angolo As Double, tr_rf As G2dTrasf, tr_fd As G2dTrasf) As Double
            Return angolo * SegnoY(tr_rf, tr_fd)
        End Function

        Friend Shared Function DividiRighe(testo As String) As String()
            If String.IsNullOrEmpty(testo) Then Return New String() {}
            Return testo.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
        End Function

        ''' <summary>Where p is along the width, from the left edge: 0, 0.5 or 1.</summary>
        Friend Shared Function FrazOriz(al As G2d.Allineamento) As Double
            Select Case al.Orizzontale
                Case G2d.AllinOriz.Sinistra
                    Return 0.0
                Case G2d.AllinOriz.Destra
                    Return 1.0
                Case Else
                    Return 0.5
            End Select
        End Function

        ''' <summary>Where p is along the height, from the bottom edge: 0 (text above p), 0.5 or 1 (text below p).</summary>
        Friend Shared Function FrazVert(al As G2d.Allineamento) As Double
            Select Case al.Verticale
                Case G2d.AllinVert.Sopra
                    Return 0.0
                Case G2d.AllinVert.Sotto
                    Return 1.0
                Case Else
                    Return 0.5
            End Select
        End Function

        Private Shared Function ColoreTesto(st As CadStileTesto, colore As Color) As Color
            Dim t As CadDatiTinta = st.RiempimentoTesto
            Return t.ColoreRappresentativo(colore)
        End Function

        Private Shared Sub DisegnaTestoGdi(dis As WGdiDisegnatore, p As G2dPunto, righe As String(), angolo As Double, al As G2d.Allineamento, tr_rf As G2dTrasf, tr_fd As G2dTrasf, colore As Color, st As CadStileTesto)
            Dim hpx As Double = tr_fd.Trasforma(tr_rf.Trasforma(st.Testo.Altezza))
            ' too small to be read, or too large for a font
            If Not (hpx >= 1.0) Then Return
            hpx = Math.Min(hpx, 5000.0)
            Dim g As Graphics = dis.Grafica
            Dim pd As PointF = Mappa(p, tr_rf, tr_fd)
            Dim nomeFont As String = If(String.IsNullOrEmpty(st.Testo.NomeFont), "Arial", st.Testo.NomeFont)
            Using f As New Font(nomeFont, CSng(hpx), FontStyle.Regular, GraphicsUnit.Pixel),
                  sf As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
                sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
                Dim lh As Single = CSng(hpx * 1.2)
                Dim larg(righe.Length - 1) As Single
                Dim w As Single = 0
                For i As Integer = 0 To righe.Length - 1
                    larg(i) = g.MeasureString(righe(i), f, New PointF(0, 0), sf).Width
                    w = Math.Max(w, larg(i))
                Next
                Dim ht As Single = lh * righe.Length
                Dim x0 As Single = CSng(-FrazOriz(al) * w)
                ' device y grows downwards: measured from p, the top edge is at -(1 - FrazVert) * height
                Dim y0 As Single = CSng(-(1.0 - FrazVert(al)) * ht)
                Dim stato As GraphicsState = g.Save()
                g.TranslateTransform(pd.X, pd.Y)
                g.RotateTransform(CSng(AngoloDispositivo(angolo, tr_rf, tr_fd)))
                Dim pad As Single = CSng(0.2 * hpx)
                Dim box As New RectangleF(x0 - pad, y0 - pad, w + 2 * pad, ht + 2 * pad)
                If st.UsaSfondo Then
                    Using b As Brush = Pennello(st.RiempimentoSfondo, Color.White, box, tr_rf, tr_fd)
                        g.FillRectangle(b, box)
                    End Using
                End If
                If st.UsaBordo Then
                    Using pn As Pen = Penna(dis, st.TrattoBordo, st.DimensioniStile, st.RiempimentoBordo.ColoreRappresentativo(colore), tr_rf, tr_fd)
                        pn.StartCap = LineCap.Flat
                        pn.EndCap = LineCap.Flat
                        g.DrawRectangle(pn, box.X, box.Y, box.Width, box.Height)
                    End Using
                End If
                Using b As New SolidBrush(ColoreTesto(st, colore))
                    For i As Integer = 0 To righe.Length - 1
                        Dim x As Single = CSng(x0 + FrazOriz(al) * (w - larg(i)))
                        ' the glyphs sit a little below the top of their 1.2 h line
                        g.DrawString(righe(i), f, b, x, y0 + i * lh + CSng(0.1 * hpx), sf)
                    Next
                End Using
                g.Restore(stato)
            End Using
        End Sub

    End Class

End Namespace
