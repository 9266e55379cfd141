' Replacement for the maker's OmniaIS library (not available): the report writer, one self-contained HTML file, written from its callers in src/.

Namespace OmniaIS

    ''' <summary>Writes a report as one self-contained HTML file (UTF-8), the images embedded as data URIs.</summary>
    Public NotInheritable Class RelHtml

        Private Sub New()
        End Sub

        ''' <summary>Writes the report rl to the file percorso (overwritten).</summary>
        Public Shared Sub Scrivi(rl As RelRelazione, percorso As String)
            Dim sb As New StringBuilder
            sb.AppendLine("<!DOCTYPE html>")
            sb.AppendLine("<html>")
            sb.AppendLine("<head>")
            sb.AppendLine("<meta charset=""utf-8"">")
            sb.AppendLine("<title>" & Testo(Path.GetFileNameWithoutExtension(percorso)) & "</title>")
            sb.AppendLine("<style>")
            sb.AppendLine("body { font-family: Arial, Helvetica, sans-serif; font-size: 11pt; max-width: 17cm; margin: 1.5cm auto; }")
            sb.AppendLine("h1 { font-size: 18pt; text-align: center; }")
            sb.AppendLine("h2 { font-size: 14pt; margin-top: 0.6cm; }")
            sb.AppendLine("p { margin: 0; white-space: pre-wrap; }")
            sb.AppendLine("table { border-collapse: collapse; margin: 0.2cm 0; }")
            sb.AppendLine("td { border: 1px solid #808080; padding: 2px 6px; vertical-align: top; white-space: pre-wrap; }")
            sb.AppendLine("table.immagini { width: 100%; table-layout: fixed; }")
            sb.AppendLine("div.immagine { margin: 0.2cm 0; text-align: center; }")
            sb.AppendLine("img { max-width: 100%; height: auto; }")
            sb.AppendLine("</style>")
            sb.AppendLine("</head>")
            sb.AppendLine("<body>")

            For Each el As RelElemento In rl.Elementi
                If TypeOf el Is RelETitolo Then
                    Dim t As RelETitolo = DirectCast(el, RelETitolo)
                    Dim h As String = "h" & Math.Min(Math.Max(t.Livello, 1), 6).ToString(CultureInfo.InvariantCulture)
                    sb.AppendLine("<" & h & ">" & Testo(t.Testo) & "</" & h & ">")
                ElseIf TypeOf el Is RelEParagrafo Then
                    Dim contenuto As String = Parti(DirectCast(el, RelEParagrafo).Parti)
                    If contenuto = "" Then contenuto = "&nbsp;"
                    sb.AppendLine("<p>" & contenuto & "</p>")
                ElseIf TypeOf el Is RelETabella Then
                    ScriviTabella(sb, DirectCast(el, RelETabella))
                ElseIf TypeOf el Is RelEImmagine Then
                    Dim img As String = Immagine(DirectCast(el, RelEImmagine).Immagine)
                    If img <> "" Then sb.AppendLine("<div class=""immagine"">" & img & "</div>")
                End If
            Next

            sb.AppendLine("</body>")
            sb.AppendLine("</html>")
            File.WriteAllText(percorso, sb.ToString, New UTF8Encoding(False))
        End Sub

        Private Shared Sub ScriviTabella(sb As StringBuilder, tab As RelETabella)
            ' A table holding images spreads over the text width in equal columns, so the images shrink to fit.
            Dim conImmagini As Boolean = False
            For Each r As RelTabRiga In tab.Righe
                For Each c As RelTabCella In r.Celle
                    For Each p As RelParte In c.Parti
                        If TypeOf p Is RelImmagine Then conImmagini = True
                    Next
                Next
            Next

            sb.AppendLine(If(conImmagini, "<table class=""immagini"">", "<table>"))
            For Each r As RelTabRiga In tab.Righe
                sb.Append("<tr>")
                For Each c As RelTabCella In r.Celle
                    Dim stile As String = ""
                    If c.Stile IsNot Nothing Then
                        If Not c.Stile.SfoColore.IsEmpty Then stile &= "background-color: " & Colore(c.Stile.SfoColore) & "; "
                        If c.Stile.Allineamento = RelStileCel.RelAllCella.Centrato Then stile &= "text-align: center; vertical-align: middle; "
                    End If
                    If stile = "" Then
                        sb.Append("<td>")
                    Else
                        sb.Append("<td style=""" & stile.TrimEnd() & """>")
                    End If
                    sb.Append(Parti(c.Parti))
                    sb.Append("</td>")
                Next
                sb.AppendLine("</tr>")
            Next
            sb.AppendLine("</table>")
        End Sub

        ''' <summary>The HTML of a sequence of text runs, line breaks and images.</summary>
        Private Shared Function Parti(lista As List(Of RelParte)) As String
            Dim sb As New StringBuilder
            For Each p As RelParte In lista
                If TypeOf p Is RelSpezzone Then
                    sb.Append(Spezzone(DirectCast(p, RelSpezzone)))
                ElseIf TypeOf p Is RelACapo Then
                    sb.Append("<br>")
                ElseIf TypeOf p Is RelImmagine Then
                    sb.Append(Immagine(DirectCast(p, RelImmagine)))
                End If
            Next
            Return sb.ToString
        End Function

        Private Shared Function Spezzone(s As RelSpezzone) As String
            Dim t As String = Testo(s.Testo)
            If t = "" OrElse s.Stile Is Nothing Then Return t
            Dim st As RelStileTes = s.Stile
            Dim css As String = ""
            If st.Grassetto Then css &= "font-weight: bold; "
            If st.Corsivo Then css &= "font-style: italic; "
            If Not st.Colore.IsEmpty Then css &= "color: " & Colore(st.Colore) & "; "
            If css <> "" Then t = "<span style=""" & css.TrimEnd() & """>" & t & "</span>"
            If st.Tipo = RelStileTes.RelCarTipo.PedicePiccolo Then t = "<sub>" & t & "</sub>"
            Return t
        End Function

        ''' <summary>The img tag of an image, or "" when its file is missing or empty.</summary>
        Private Shared Function Immagine(im As RelImmagine) As String
            If String.IsNullOrEmpty(im.File) OrElse Not File.Exists(im.File) Then Return ""
            Dim dati As Byte() = File.ReadAllBytes(im.File)
            If dati.Length = 0 Then Return ""

            ' The declared format is often wrong (JPEG files declared PNG or Gif), so the content decides.
            Dim mime As String = TipoMime(dati)
            If mime = "" Then mime = TipoMimeDichiarato(im.Formato)

            Dim pxL As Integer = 0
            Dim pxA As Integer = 0
            Try
                Using ms As New MemoryStream(dati)
                    Using bmp As Image = Image.FromStream(ms)
                        pxL = bmp.Width
                        pxA = bmp.Height
                        ' Browsers do not show EMF: it goes in as PNG.
                        If mime = "image/emf" Then
                            Using ras As New Bitmap(bmp.Width, bmp.Height)
                                Using g As Graphics = Graphics.FromImage(ras)
                                    g.Clear(Color.White)
                                    g.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)
                                End Using
                                Using png As New MemoryStream
                                    ras.Save(png, Imaging.ImageFormat.Png)
                                    dati = png.ToArray
                                End Using
                            End Using
                            mime = "image/png"
                        End If
                    End Using
                End Using
            Catch ex As Exception
                ' Not readable here: the image goes in as it is, at the width of its size rule.
            End Try

            Dim cm As Double = LarghezzaCm(im.Stile, pxL, pxA)
            Return "<img src=""data:" & mime & ";base64," & Convert.ToBase64String(dati) & """ style=""width: " &
                cm.ToString("0.00", CultureInfo.InvariantCulture) & "cm;"" alt="""">"
        End Function

        ''' <summary>Width in cm from the size rule, the reference box (17 x 12 cm) and the image's aspect.</summary>
        Private Shared Function LarghezzaCm(st As RelStileImm, pxL As Integer, pxA As Integer) As Double
            Dim w As Double = st.Larghezza
            Dim h As Double = st.Altezza
            Select Case st.Dimensione
                Case RelStileImm.RelDimImmagine.Half
                    Return w / 2
                Case RelStileImm.RelDimImmagine.WidthSet, RelStileImm.RelDimImmagine.Grande
                    Return w
                Case Else
                    ' AltezzaPercentualeAltezzaPagina and Adatta: the given height, no wider than the given width.
                    If pxL > 0 AndAlso pxA > 0 AndAlso h > 0 Then Return Math.Min(w, h * pxL / pxA)
                    Return w
            End Select
        End Function

        ''' <summary>MIME type from the file's first bytes, or "" when not recognised.</summary>
        Private Shared Function TipoMime(d As Byte()) As String
            If d.Length >= 3 AndAlso d(0) = &HFF AndAlso d(1) = &HD8 AndAlso d(2) = &HFF Then Return "image/jpeg"
            If d.Length >= 8 AndAlso d(0) = &H89 AndAlso d(1) = &H50 AndAlso d(2) = &H4E AndAlso d(3) = &H47 AndAlso
               d(4) = &HD AndAlso d(5) = &HA AndAlso d(6) = &H1A AndAlso d(7) = &HA Then Return "image/png"
            If d.Length >= 6 AndAlso d(0) = &H47 AndAlso d(1) = &H49 AndAlso d(2) = &H46 AndAlso d(3) = &H38 AndAlso
               (d(4) = &H37 OrElse d(4) = &H39) AndAlso d(5) = &H61 Then Return "image/gif"
            If d.Length >= 2 AndAlso d(0) = &H42 AndAlso d(1) = &H4D Then Return "image/bmp"
            ' EMF: first record EMR_HEADER (type 1), signature " EMF" at offset 40.
            If d.Length >= 44 AndAlso d(0) = 1 AndAlso d(1) = 0 AndAlso d(2) = 0 AndAlso d(3) = 0 AndAlso
               d(40) = &H20 AndAlso d(41) = &H45 AndAlso d(42) = &H4D AndAlso d(43) = &H46 Then Return "image/emf"
            Return ""
        End Function

        Private Shared Function TipoMimeDichiarato(f As RelImmagine.RelImgFormato) As String
            Select Case f
                Case RelImmagine.RelImgFormato.PNG
                    Return "image/png"
                Case RelImmagine.RelImgFormato.Gif
                    Return "image/gif"
                Case RelImmagine.RelImgFormato.Emf
                    Return "image/emf"
                Case Else
                    Return "image/jpeg"
            End Select
        End Function

        Private Shared Function Colore(c As Color) As String
            Return "#" & c.R.ToString("X2") & c.G.ToString("X2") & c.B.ToString("X2")
        End Function

        ''' <summary>HTML-escaped text.</summary>
        Private Shared Function Testo(s As String) As String
            If s Is Nothing Then Return ""
            Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
        End Function

    End Class

End Namespace
