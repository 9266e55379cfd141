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
    Public Sub Stabilita2DSismicaComeLaFormulaDelloScivolamentoPiano()
        ' Face 50°, plane 30°, H 15 m, crack 4 m with 2.5 m of water, c 0.2, φ 32, kh 0.1, kv 0.05.
        st2d_inc_fr = 50.0 : st2d_inc_psci = 30.0 : st2d_H = 1500.0 : st2d_Z = 400.0 : st2d_Zw = 250.0
        st2d_c = 0.2 : st2d_phi = 32.0
        SSm1_kh = 0.1
        SSm1_kv = 0.05
        calcolaFS()
        ' By hand: kh·W takes kh·W·sin ψ off the normal force and adds kh·W·cos ψ to the driving one.
        Assert.Equal(1.2846, st2d_fs, 4)
        Assert.Equal(1.0479, st2d_fs_ssm_kvGiu, 4)
        Assert.Equal(1.0449, st2d_fs_ssm_kvSu, 4)
    End Sub

    <Fact>
    Public Sub CategorieSismiche()
        SSM1_CatTopo = Sisma_CatTopo.categoria_T3
        SSM1_CatSott = Sisma_CatSott.cat_sottosuolo_D
        Assert.Equal(NorNTC17gen18.CategoriaTopografica.T3, ConvertiCT(SSM1_CatTopo))
        Assert.Equal(NorNTC17gen18.CategoriaSottosuolo.D, ConvertiCS(SSM1_CatSott))
    End Sub

End Class
