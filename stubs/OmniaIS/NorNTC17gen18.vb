' Replacement for the maker's OmniaIS library (not available): the seismic categories of the Italian building code
' (NTC 2018), written from their callers in src/.
Namespace OmniaIS

    ''' <summary>The topographic and subsoil categories of the seismic action.</summary>
    Public Class NorNTC17gen18
        Public Enum CategoriaTopografica
            Ind
            T1
            T2
            T3
            T4
        End Enum

        Public Enum CategoriaSottosuolo
            Ind
            A
            B
            C
            D
            E
        End Enum
    End Class

End Namespace
