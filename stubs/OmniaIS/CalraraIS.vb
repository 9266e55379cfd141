' Replacement for the maker's CalraraIS library (not available): the centred image drawing, written from its callers
' in src/; the maker's logos are plain stand-ins, blank placeholder images.
Namespace CalraraIS

    ''' <summary>
    ''' The maker's logos and the drawing of an image centred in a rectangle, used by the report header
    ''' (ModuleTesti.RelazioneTotale.vb, DisegnaIntestazione). The callers dispose each logo after drawing it, so
    ''' every call returns a new image.
    ''' </summary>
    Public Module LoghiCalrara

        ''' <summary>The maker's logo: a blank white 400 x 120 placeholder, since the real logo cannot be had.</summary>
        Public Function LogoCalrara() As Image
            Return ImmagineBianca(400, 120)
        End Function

        ''' <summary>The maker's small logo: a blank white 200 x 60 placeholder, since the real logo cannot be had.</summary>
        Public Function LogoCalraraPiccolo() As Image
            Return ImmagineBianca(200, 60)
        End Function

        ''' <summary>
        ''' Draws img centred in r (in the page units of g), scaled to fit r with its proportions kept.
        ''' </summary>
        Public Sub DisegnaImmagineCentrata(ByVal g As Graphics, ByVal img As Image, ByVal r As RectangleF)
            Dim scala As Single = Math.Min(r.Width / img.Width, r.Height / img.Height)
            Dim lar As Single = img.Width * scala
            Dim alt As Single = img.Height * scala
            g.DrawImage(img, New RectangleF(r.Left + (r.Width - lar) / 2, r.Top + (r.Height - alt) / 2, lar, alt))
        End Sub

        Private Function ImmagineBianca(ByVal larghezza As Integer, ByVal altezza As Integer) As Image
            Dim bm As New Bitmap(larghezza, altezza)
            Dim g As Graphics = Graphics.FromImage(bm)
            g.Clear(Color.White)
            g.Dispose()
            Return bm
        End Function

    End Module

End Namespace
