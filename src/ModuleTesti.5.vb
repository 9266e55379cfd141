Partial Module ModuleTesti

    Function TestoArresto(ta As OmniaIS.GeoCadutaMassi2D.TipoArresto, lc As String) As String
        ' Upper-casing follows the current culture, not lc.
        Return OmniaIS.GeoCadutaMassi2D.TestoArresto(ta, lc).ToUpper
    End Function

    Function CreaRelazioneCadutaMassi() As OmniaIS.RelRelazione
        Dim risposta As New OmniaIS.RelRelazione
        ' Always fills the report in Italian.
        RelazioneCadutaMassi(risposta, "it")
        Return risposta
    End Function

End Module
