' Replacement for the maker's OmniaIS library (not available): DXF writing of a drawing and reading of 2D polylines, written from their callers in src/.

Namespace OmniaIS

    ''' <summary>The 2D polylines read from a DXF file (DXF.Leggi), in file order.</summary>
    Public Class DXFLettoreGeometria
        Public ReadOnly Property Polilinee2D As New List(Of G2dPolilinea)
    End Class

    ''' <summary>
    ''' ASCII DXF files. Scrivi writes a drawing as a DXF R12 file (AC1009, code page ANSI_1252) in model
    ''' units: one layer per drawing layer; LINE, POLYLINE (2D, with VERTEX and SEQEND), CIRCLE and TEXT
    ''' entities coloured with the nearest AutoCAD colour index; fills as SOLID triangles only when
    ''' EsportaRetini is True. Custom elements are written as what they draw. Leggi reads the 2D
    ''' polylines (LWPOLYLINE, and POLYLINE that is not 3D or a mesh) of the ENTITIES section.
    ''' </summary>
    Public NotInheritable Class DXF

        Private Sub New()
        End Sub

        Public Shared Sub Scrivi(percorso As String, dis As ICadDisegno, opt As Cad.OpzEsportaDxf)
            Dim d As CadDisegno = CadDisegno.Di(dis)
            If opt Is Nothing Then opt = New Cad.OpzEsportaDxf
            Dim w As New DxfScrittore(opt.EsportaRetini)
            For Each l As CadLivello In d.Livelli.Elenco
                w.Livello(l.Nome)
            Next
            d.Disegna(New WGdiDisegnatore(w), New G2dTrasf())
            w.Salva(percorso)
        End Sub

        ''' <summary>Adds the file's 2D polylines to doc.Polilinee2D (a closed one gets its first vertex again at the end). False when the file is not an ASCII DXF.</summary>
        Public Shared Function Leggi(percorso As String, doc As DXFLettoreGeometria) As Boolean
            Dim righe As String() = File.ReadAllLines(percorso, Encoding.GetEncoding(1252))
            Dim codici As New List(Of Integer)
            Dim valori As New List(Of String)
            For i As Integer = 0 To righe.Length - 2 Step 2
                Dim c As Integer
                If Not Integer.TryParse(righe(i).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, c) Then Return False
                codici.Add(c)
                valori.Add(righe(i + 1).Trim())
            Next
            If Not codici.Contains(0) OrElse Not valori.Contains("SECTION") Then Return False

            Dim k As Integer = 0
            Dim inEntita As Boolean = False
            While k < codici.Count
                ' the name of the entity or section mark that starts at group k ("" inside one)
                Dim nome As String = If(codici(k) = 0, valori(k), "")
                If nome = "EOF" Then Exit While
                If nome = "SECTION" Then inEntita = k + 1 < codici.Count AndAlso codici(k + 1) = 2 AndAlso valori(k + 1) = "ENTITIES"
                If nome = "ENDSEC" Then inEntita = False
                If inEntita AndAlso nome = "LWPOLYLINE" Then
                    k = LeggiLwPolilinea(codici, valori, k + 1, doc)
                ElseIf inEntita AndAlso nome = "POLYLINE" Then
                    k = LeggiPolilinea(codici, valori, k + 1, doc)
                Else
                    k += 1
                End If
            End While
            Return True
        End Function

        Private Shared Function Num(s As String) As Double
            Return Double.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Reads the groups of an LWPOLYLINE from k up to the next entity; returns the index of that entity.</summary>
        Private Shared Function LeggiLwPolilinea(codici As List(Of Integer), valori As List(Of String), k As Integer, doc As DXFLettoreGeometria) As Integer
            Dim pol As New G2dPolilinea
            Dim flag As Integer = 0
            Dim ez As Double = 1.0
            Dim x As Double = 0.0
            While k < codici.Count AndAlso codici(k) <> 0
                Select Case codici(k)
                    Case 10
                        x = Num(valori(k))
                    Case 20
                        pol.Aggiungi(New G2dPunto(x, Num(valori(k))))
                    Case 70
                        flag = CInt(Num(valori(k)))
                    Case 230
                        ez = Num(valori(k))
                End Select
                k += 1
            End While
            Aggiungi(doc, pol, (flag And 1) <> 0, ez)
            Return k
        End Function

        ''' <summary>Reads a POLYLINE with its VERTEX entities up to SEQEND; 3D polylines and meshes are skipped.</summary>
        Private Shared Function LeggiPolilinea(codici As List(Of Integer), valori As List(Of String), k As Integer, doc As DXFLettoreGeometria) As Integer
            Dim flag As Integer = 0
            Dim ez As Double = 1.0
            While k < codici.Count AndAlso codici(k) <> 0
                If codici(k) = 70 Then flag = CInt(Num(valori(k)))
                If codici(k) = 230 Then ez = Num(valori(k))
                k += 1
            End While
            Dim pol As New G2dPolilinea
            While k < codici.Count AndAlso codici(k) = 0 AndAlso valori(k) = "VERTEX"
                k += 1
                Dim x As Double = 0.0, y As Double = 0.0, vflag As Integer = 0
                While k < codici.Count AndAlso codici(k) <> 0
                    Select Case codici(k)
                        Case 10
                            x = Num(valori(k))
                        Case 20
                            y = Num(valori(k))
                        Case 70
                            vflag = CInt(Num(valori(k)))
                    End Select
                    k += 1
                End While
                ' spline frame points are not vertices of the curve
                If (vflag And 16) = 0 Then pol.Aggiungi(New G2dPunto(x, y))
            End While
            If k < codici.Count AndAlso codici(k) = 0 AndAlso valori(k) = "SEQEND" Then k += 1
            If (flag And (8 Or 16 Or 64)) = 0 Then Aggiungi(doc, pol, (flag And 1) <> 0, ez)
            Return k
        End Function

        Private Shared Sub Aggiungi(doc As DXFLettoreGeometria, pol As G2dPolilinea, chiusa As Boolean, ez As Double)
            If pol.NumVertici = 0 Then Return
            ' a polyline seen from below (extrusion 0,0,-1) has its x mirrored
            If ez < 0 Then
                For i As Integer = 0 To pol.NumVertici - 1
                    pol.Vertice(i) = New G2dPunto(-pol.Vertice(i).x, pol.Vertice(i).y)
                Next
            End If
            If chiusa AndAlso pol.NumVertici > 1 Then pol.Aggiungi(pol.Vertice(0))
            doc.Polilinee2D.Add(pol)
        End Sub

    End Class

    ''' <summary>Collects entities in model coordinates and writes the DXF R12 file.</summary>
    Friend Class DxfScrittore
        Friend ReadOnly EsportaRetini As Boolean
        Private ReadOnly m_ent As New StringBuilder
        Private ReadOnly m_livelli As New List(Of String)
        Private m_ha As Boolean
        Private m_min As G2dPunto
        Private m_max As G2dPunto

        Private Shared s_tavolozza As Color()

        Friend Sub New(esportaRetini As Boolean)
            Me.EsportaRetini = esportaRetini
            Livello("0")
        End Sub

        ''' <summary>Makes sure the layer is in the layer table.</summary>
        Friend Function Livello(nome As String) As String
            Dim n As String = NomeValido(nome)
            For Each l As String In m_livelli
                If String.Equals(l, n, StringComparison.OrdinalIgnoreCase) Then Return l
            Next
            m_livelli.Add(n)
            Return n
        End Function

        Private Shared Function NomeValido(nome As String) As String
            If String.IsNullOrEmpty(nome) Then Return "0"
            Dim sb As New StringBuilder
            For Each c As Char In nome
                sb.Append(If("<>/\"":;?*|=',".IndexOf(c) >= 0 OrElse AscW(c) < 32, "_"c, c))
            Next
            Return sb.ToString()
        End Function

        Private Shared Sub G(sb As StringBuilder, codice As Integer, valore As String)
            sb.Append(codice.ToString(CultureInfo.InvariantCulture).PadLeft(3)).Append(vbCrLf).Append(valore).Append(vbCrLf)
        End Sub

        Private Shared Function N(v As Double) As String
            Return v.ToString("0.0#########", CultureInfo.InvariantCulture)
        End Function

        Private Sub Punto(codice As Integer, p As G2dPunto)
            G(m_ent, codice, N(p.x))
            G(m_ent, codice + 10, N(p.y))
            G(m_ent, codice + 20, "0.0")
            Estendi(p)
        End Sub

        ''' <summary>Keeps the extent of the drawing for the header.</summary>
        Private Sub Estendi(p As G2dPunto)
            If Not m_ha Then
                m_min = p : m_max = p : m_ha = True
            Else
                m_min = New G2dPunto(Math.Min(m_min.x, p.x), Math.Min(m_min.y, p.y))
                m_max = New G2dPunto(Math.Max(m_max.x, p.x), Math.Max(m_max.y, p.y))
            End If
        End Sub

        Private Sub Testa(tipo As String, livello As String, colore As Color)
            G(m_ent, 0, tipo)
            G(m_ent, 8, Me.Livello(livello))
            G(m_ent, 62, Aci(colore).ToString(CultureInfo.InvariantCulture))
        End Sub

        Friend Sub Linea(livello As String, p0 As G2dPunto, p1 As G2dPunto, colore As Color)
            Testa("LINE", livello, colore)
            Punto(10, p0)
            Punto(11, p1)
        End Sub

        Friend Sub Polilinea(livello As String, pts As IList(Of G2dPunto), chiusa As Boolean, colore As Color)
            Dim l As String = Me.Livello(livello)
            Testa("POLYLINE", l, colore)
            G(m_ent, 66, "1")
            G(m_ent, 10, "0.0") : G(m_ent, 20, "0.0") : G(m_ent, 30, "0.0")
            G(m_ent, 70, If(chiusa, "1", "0"))
            For Each p As G2dPunto In pts
                G(m_ent, 0, "VERTEX")
                G(m_ent, 8, l)
                Punto(10, p)
            Next
            G(m_ent, 0, "SEQEND")
            G(m_ent, 8, l)
        End Sub

        Friend Sub Cerchio(livello As String, c As G2dPunto, r As Double, colore As Color)
            Testa("CIRCLE", livello, colore)
            Punto(10, c)
            G(m_ent, 40, N(r))
            Estendi(c.Traslato(-r, -r))
            Estendi(c.Traslato(r, r))
        End Sub

        ''' <summary>One TEXT per line, each middle-aligned on its own line of the block (1.2 h apart), the block placed as in Cad.DisegnaTesto.</summary>
        Friend Sub Testo(livello As String, p As G2dPunto, h As Double, righe As String(), angolo As Double, al As G2d.Allineamento, colore As Color)
            Dim hb As Double = 1.2 * h * righe.Length
            Dim sopra As Double = (1.0 - Cad.FrazVert(al)) * hb
            Dim a As Double = angolo * Math.PI / 180.0
            Dim giust As Integer = CInt(Cad.FrazOriz(al) * 2)
            For i As Integer = 0 To righe.Length - 1
                If righe(i).Length = 0 Then Continue For
                Dim dy As Double = sopra - (i + 0.5) * 1.2 * h
                Dim q As New G2dPunto(p.x - dy * Math.Sin(a), p.y + dy * Math.Cos(a))
                Testa("TEXT", livello, colore)
                Punto(10, q)
                G(m_ent, 40, N(h))
                G(m_ent, 1, righe(i))
                If angolo <> 0 Then G(m_ent, 50, N(angolo))
                G(m_ent, 7, "STANDARD")
                G(m_ent, 72, giust.ToString(CultureInfo.InvariantCulture))
                Punto(11, q)
                G(m_ent, 73, "2")
            Next
        End Sub

        ''' <summary>A filled polygon as SOLID triangles (ear clipping; what cannot be clipped is fanned).</summary>
        Friend Sub Riempimento(livello As String, pts As IList(Of G2dPunto), colore As Color)
            Dim v As New List(Of G2dPunto)(pts)
            If v.Count > 1 AndAlso v(0).x = v(v.Count - 1).x AndAlso v(0).y = v(v.Count - 1).y Then v.RemoveAt(v.Count - 1)
            If v.Count < 3 Then Return
            Dim area As Double = 0.0
            For i As Integer = 0 To v.Count - 1
                Dim a As G2dPunto = v(i), b As G2dPunto = v((i + 1) Mod v.Count)
                area += a.x * b.y - b.x * a.y
            Next
            If area < 0 Then v.Reverse()
            While v.Count > 3
                Dim tolto As Boolean = False
                For i As Integer = 0 To v.Count - 1
                    Dim a As G2dPunto = v((i + v.Count - 1) Mod v.Count), b As G2dPunto = v(i), c As G2dPunto = v((i + 1) Mod v.Count)
                    If Vett(a, b, c) <= 0 Then Continue For
                    Dim dentro As Boolean = False
                    For j As Integer = 0 To v.Count - 1
                        If j = i OrElse j = (i + 1) Mod v.Count OrElse j = (i + v.Count - 1) Mod v.Count Then Continue For
                        If Vett(a, b, v(j)) >= 0 AndAlso Vett(b, c, v(j)) >= 0 AndAlso Vett(c, a, v(j)) >= 0 Then dentro = True : Exit For
                    Next
                    If dentro Then Continue For
                    Solido(livello, a, b, c, colore)
                    v.RemoveAt(i)
                    tolto = True
                    Exit For
                Next
                If Not tolto Then Exit While
            End While
            For i As Integer = 1 To v.Count - 2
                Solido(livello, v(0), v(i), v(i + 1), colore)
            Next
        End Sub

        Private Shared Function Vett(a As G2dPunto, b As G2dPunto, c As G2dPunto) As Double
            Return (b.x - a.x) * (c.y - a.y) - (b.y - a.y) * (c.x - a.x)
        End Function

        Private Sub Solido(livello As String, a As G2dPunto, b As G2dPunto, c As G2dPunto, colore As Color)
            Testa("SOLID", livello, colore)
            Punto(10, a)
            Punto(11, b)
            Punto(12, c)
            Punto(13, c)
        End Sub

        ''' <summary>Writes the whole file: header, tables (line type, layers, text style), empty blocks, entities.</summary>
        Friend Sub Salva(percorso As String)
            Dim sb As New StringBuilder
            G(sb, 0, "SECTION") : G(sb, 2, "HEADER")
            G(sb, 9, "$ACADVER") : G(sb, 1, "AC1009")
            G(sb, 9, "$DWGCODEPAGE") : G(sb, 3, "ANSI_1252")
            G(sb, 9, "$INSBASE") : G(sb, 10, "0.0") : G(sb, 20, "0.0") : G(sb, 30, "0.0")
            Dim p0 As G2dPunto = If(m_ha, m_min, G2dPunto.Zero), p1 As G2dPunto = If(m_ha, m_max, G2dPunto.Zero)
            G(sb, 9, "$EXTMIN") : G(sb, 10, N(p0.x)) : G(sb, 20, N(p0.y)) : G(sb, 30, "0.0")
            G(sb, 9, "$EXTMAX") : G(sb, 10, N(p1.x)) : G(sb, 20, N(p1.y)) : G(sb, 30, "0.0")
            G(sb, 0, "ENDSEC")

            G(sb, 0, "SECTION") : G(sb, 2, "TABLES")
            G(sb, 0, "TABLE") : G(sb, 2, "LTYPE") : G(sb, 70, "1")
            G(sb, 0, "LTYPE") : G(sb, 2, "CONTINUOUS") : G(sb, 70, "0") : G(sb, 3, "Solid line")
            G(sb, 72, "65") : G(sb, 73, "0") : G(sb, 40, "0.0")
            G(sb, 0, "ENDTAB")
            G(sb, 0, "TABLE") : G(sb, 2, "LAYER") : G(sb, 70, m_livelli.Count.ToString(CultureInfo.InvariantCulture))
            For Each l As String In m_livelli
                G(sb, 0, "LAYER") : G(sb, 2, l) : G(sb, 70, "0") : G(sb, 62, "7") : G(sb, 6, "CONTINUOUS")
            Next
            G(sb, 0, "ENDTAB")
            G(sb, 0, "TABLE") : G(sb, 2, "STYLE") : G(sb, 70, "1")
            G(sb, 0, "STYLE") : G(sb, 2, "STANDARD") : G(sb, 70, "0") : G(sb, 40, "0.0") : G(sb, 41, "1.0")
            G(sb, 50, "0.0") : G(sb, 71, "0") : G(sb, 42, "2.5") : G(sb, 3, "txt") : G(sb, 4, "")
            G(sb, 0, "ENDTAB")
            G(sb, 0, "ENDSEC")

            G(sb, 0, "SECTION") : G(sb, 2, "BLOCKS") : G(sb, 0, "ENDSEC")

            G(sb, 0, "SECTION") : G(sb, 2, "ENTITIES")
            sb.Append(m_ent.ToString())
            G(sb, 0, "ENDSEC")
            G(sb, 0, "EOF")
            File.WriteAllText(percorso, sb.ToString(), Encoding.GetEncoding(1252))
        End Sub

        ''' <summary>The AutoCAD colour index nearest to the colour; black and white give 7 (drawn black on white, white on black).</summary>
        Friend Shared Function Aci(c As Color) As Integer
            If c.IsEmpty Then Return 7
            If (c.R = 0 AndAlso c.G = 0 AndAlso c.B = 0) OrElse (c.R = 255 AndAlso c.G = 255 AndAlso c.B = 255) Then Return 7
            If s_tavolozza Is Nothing Then s_tavolozza = Tavolozza()
            Dim migliore As Integer = 7, dmin As Double = Double.MaxValue
            For i As Integer = 1 To 255
                If i = 7 Then Continue For
                Dim t As Color = s_tavolozza(i)
                Dim d As Double = (0.3 * (CInt(c.R) - t.R)) ^ 2 + (0.59 * (CInt(c.G) - t.G)) ^ 2 + (0.11 * (CInt(c.B) - t.B)) ^ 2
                If d < dmin Then dmin = d : migliore = i
            Next
            Return migliore
        End Function

        ''' <summary>
        ''' The standard colour index table: 1-9 named colours; 10-249 24 hues 15 degrees apart, each at
        ''' five brightnesses (255, 204, 153, 127, 76) in full and half saturation; 250-255 greys.
        ''' </summary>
        Private Shared Function Tavolozza() As Color()
            Dim t(255) As Color
            t(0) = Color.Black
            t(1) = Color.FromArgb(255, 0, 0) : t(2) = Color.FromArgb(255, 255, 0) : t(3) = Color.FromArgb(0, 255, 0)
            t(4) = Color.FromArgb(0, 255, 255) : t(5) = Color.FromArgb(0, 0, 255) : t(6) = Color.FromArgb(255, 0, 255)
            t(7) = Color.FromArgb(255, 255, 255) : t(8) = Color.FromArgb(128, 128, 128) : t(9) = Color.FromArgb(192, 192, 192)
            Dim lum As Double() = {255, 204, 153, 127, 76}
            For i As Integer = 10 To 249
                Dim tono As Double = ((i - 10) \ 10) * 15.0
                Dim k As Integer = (i - 10) Mod 10
                Dim v As Double = lum(k \ 2)
                ' full-saturation hue components in [0, 1]
                Dim hh As Double = tono / 60.0
                Dim x As Double = 1.0 - Math.Abs(hh Mod 2.0 - 1.0)
                Dim r, g, b As Double
                Select Case CInt(Math.Floor(hh))
                    Case 0 : r = 1 : g = x : b = 0
                    Case 1 : r = x : g = 1 : b = 0
                    Case 2 : r = 0 : g = 1 : b = x
                    Case 3 : r = 0 : g = x : b = 1
                    Case 4 : r = x : g = 0 : b = 1
                    Case Else : r = 1 : g = 0 : b = x
                End Select
                If k Mod 2 = 1 Then
                    r = 0.5 + 0.5 * r : g = 0.5 + 0.5 * g : b = 0.5 + 0.5 * b
                End If
                t(i) = Color.FromArgb(CInt(v * r), CInt(v * g), CInt(v * b))
            Next
            Dim grigi As Integer() = {51, 91, 132, 173, 214, 255}
            For i As Integer = 0 To 5
                t(250 + i) = Color.FromArgb(grigi(i), grigi(i), grigi(i))
            Next
            Return t
        End Function

    End Class

End Namespace
