''' <summary>The drawings saved as images: the rock-fall slope with its results and diagrams, and the 2D section.</summary>
Public Class DisegniTest

    Public Sub New()
        AvviaDietroLicenza()
        cm_cas_fis = True
    End Sub

    ''' <summary>The pixels of the image within a small distance of the colour (JPEG blurs thin lines).</summary>
    Private Shared Function Pixel(nf As String, colore As Color) As Integer
        Using bmp As New Bitmap(nf)
            Return PixelVicini(bmp, colore, 150)
        End Using
    End Function

    Private Shared Function LatoMaggiore(nf As String) As Integer
        Using bmp As New Bitmap(nf)
            Return Math.Max(bmp.Width, bmp.Height)
        End Using
    End Function

    <Fact>
    Public Sub IlDisegnoDelPendioMostraBarrieraETraiettorie()
        Dim cartella As String = CartellaTemporanea()
        Dim senza As String = IO.Path.Combine(cartella, "senza.jpg")
        Dim con As String = IO.Path.Combine(cartella, "con.jpg")
        cm_cin_rm = Nothing
        SalvaDisegnoCadutaMassi(senza, 0, 800, 1)
        EseguiCalcolo(Nothing)
        SalvaDisegnoCadutaMassi(con, 0, 800, 1)

        Assert.Equal(800, LatoMaggiore(con))
        ' The barrier and its upper zone.
        Assert.True(Pixel(con, cm_col_bar) > 20)
        Assert.True(Pixel(con, cm_col_barsup) > 5)
        ' The trajectories, in black when no colouring is chosen, appear only with results.
        Assert.True(Pixel(con, Color.Black) > Pixel(senza, Color.Black) + 200)
    End Sub

    <Fact>
    Public Sub IDiagrammiSottoIlPendio()
        Dim nf As String = IO.Path.Combine(CartellaTemporanea(), "grafici.jpg")
        EseguiCalcolo(Nothing)
        SalvaDisegnoGrafici(nf, True, True, True, True, 800, "it")
        Assert.Equal(800, LatoMaggiore(nf))
        ' The maximum and minimum series.
        Assert.True(Pixel(nf, cm_col_grafMax) > 20)
        Assert.True(Pixel(nf, cm_col_grafMin) > 20)
    End Sub

    <Fact>
    Public Sub LaSezioneDiStabilita2D()
        Dim nf As String = IO.Path.Combine(CartellaTemporanea(), "stab2d.jpg")
        SalvaDisegnoStabilita2D(nf, 800)
        Assert.Equal(800, LatoMaggiore(nf))
        ' The sliding block over the rock mass, and the water in the crack.
        Assert.True(Pixel(nf, Color.SandyBrown) > 1000)
        Assert.True(Pixel(nf, Color.LightGray) > 1000)
        Assert.True(Pixel(nf, Color.LightBlue) > 20)
    End Sub

End Class
