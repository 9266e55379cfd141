''' <summary>2D plane stability and the seismic categories through Module1_grc.</summary>
Public Class StabilitaTest

    Public Sub New()
        AvviaDietroLicenza()
    End Sub

    <Fact>
    Public Sub Stabilita2DSulleDimensioniDiDefault()
        calcolaFS()
        ' Block area 191325 cm² from the section's vertices; FS computed by hand from the same data.
        Assert.True(st2d_SI)
        Assert.Equal(0.8987, st2d_fs, 4)
    End Sub

    <Fact>
    Public Sub Stabilita2DIlSismaRiduceLaSicurezza()
        SSm1_kh = 0.1
        SSm1_kv = 0.05
        calcolaFS()
        Assert.True(st2d_fs_ssm_kvGiu < st2d_fs)
        Assert.True(st2d_fs_ssm_kvSu < st2d_fs)
    End Sub

    <Fact>
    Public Sub CategorieSismiche()
        SSM1_CatTopo = Sisma_CatTopo.categoria_T3
        SSM1_CatSott = Sisma_CatSott.cat_sottosuolo_D
        Assert.Equal(NorNTC17gen18.CategoriaTopografica.T3, ConvertiCT(SSM1_CatTopo))
        Assert.Equal(NorNTC17gen18.CategoriaSottosuolo.D, ConvertiCS(SSM1_CatSott))
    End Sub

End Class
