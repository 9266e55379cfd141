' Fills two grid controls on the form from the class's shared arrays: the forest-type table from
' the cm_for_* arrays, and the slope profile from the cm_vrs_* vertex arrays plus the terrain and
' forest description arrays. AggiornaControlliGrigliaTipFor fills the forest grid and then always
' calls AggiornaControlliGrigliaVersante, so the slope grid is refreshed in the same call. Both
' grids follow one pattern. A zero count empties and disables the grid. Otherwise columns and row
' headers are rebuilt only when the grid's shape differs, and cell values are copied on every
' call.
Imports OmniaIS

Partial Public Class CadutaMassi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Syncs CtrGri_TipFor with cm_for_nro and the cm_for_* arrays, which must each hold at least
    ''' cm_for_nro entries. It then hands off to the slope grid refresh.
    ''' </summary>
    Private Sub AggiornaControlliGrigliaTipFor()
        Dim i As Integer

        ' With no forest types the grid is reset to zero rows and columns and disabled, so no
        ' stale rows stay editable.
        If cm_for_nro = 0 Then
            CtrGri_TipFor.GriImposta(0, 0, False)
            CtrGri_TipFor.Enabled = False

        Else
            CtrGri_TipFor.Enabled = True

            ' The column and header setup below runs only when the row or column count changed.
            ' For example, with 3 forest types on a grid already 3 by 8, this block is skipped and
            ' only the cell values further down are rewritten.
            If (CtrGri_TipFor.GriNumRig <> cm_for_nro) Or (CtrGri_TipFor.GriNumCol <> 8) Then

                CtrGri_TipFor.GriImposta(cm_for_nro, 8, False)

                CtrGri_TipFor.GriTitoloColonne(0).Titolo = "descrizione"
                CtrGri_TipFor.GriTitoloColonne(0).Descrizione = "descrizione del tipo foresta"
                CtrGri_TipFor.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
                CtrGri_TipFor.GriTitoloColonne(0).Larghezza = 120
                CtrGri_TipFor.GriTitoloColonne(0).ColSfondo = Color.LightCyan

                CtrGri_TipFor.GriTitoloColonne(1).Titolo = "Hz"
                CtrGri_TipFor.GriTitoloColonne(1).Descrizione = "altezza media"
                CtrGri_TipFor.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
                CtrGri_TipFor.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                CtrGri_TipFor.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Lunghezza
                CtrGri_TipFor.GriTitoloColonne(1).Larghezza = 30
                CtrGri_TipFor.GriTitoloColonne(1).ColSfondo = Color.LightCyan

                ' Standard deviation of Hz, shown as a length like Hz itself.
                CtrGri_TipFor.GriTitoloColonne(2).Titolo = "Sdv"
                CtrGri_TipFor.GriTitoloColonne(2).Descrizione = """deviatorico"" di Hz"
                CtrGri_TipFor.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
                CtrGri_TipFor.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                CtrGri_TipFor.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Lunghezza
                CtrGri_TipFor.GriTitoloColonne(2).Larghezza = 30
                CtrGri_TipFor.GriTitoloColonne(2).ColSfondo = Color.LightCyan
                ' Of the eight columns, only this one is marked read-only, so the other two Sdv
                ' columns stay editable.
                CtrGri_TipFor.GriTitoloColonne(2).SolaLettura = True

                ' The viscosity columns use UMisGrandezza.Nessuna, so their numbers get no unit
                ' handling, unlike the length-typed Hz columns.
                CtrGri_TipFor.GriTitoloColonne(3).Titolo = "Mux [kN*s/m2]"
                CtrGri_TipFor.GriTitoloColonne(3).Descrizione = "coeff. di viscosità X [kN*s/m2]"
                CtrGri_TipFor.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
                CtrGri_TipFor.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                CtrGri_TipFor.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Nessuna
                CtrGri_TipFor.GriTitoloColonne(3).Larghezza = 30
                CtrGri_TipFor.GriTitoloColonne(3).ColSfondo = Color.LightCyan

                CtrGri_TipFor.GriTitoloColonne(4).Titolo = "Sdv"
                CtrGri_TipFor.GriTitoloColonne(4).Descrizione = """deviatorico"" di Mux"
                CtrGri_TipFor.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
                CtrGri_TipFor.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                CtrGri_TipFor.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Nessuna
                CtrGri_TipFor.GriTitoloColonne(4).Larghezza = 30
                CtrGri_TipFor.GriTitoloColonne(4).ColSfondo = Color.LightCyan

                CtrGri_TipFor.GriTitoloColonne(5).Titolo = "Muy [kN*s/m2]"
                CtrGri_TipFor.GriTitoloColonne(5).Descrizione = "coeff. di viscosità Y [kN*s/m2]"
                CtrGri_TipFor.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
                CtrGri_TipFor.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                CtrGri_TipFor.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Nessuna
                CtrGri_TipFor.GriTitoloColonne(5).Larghezza = 40
                CtrGri_TipFor.GriTitoloColonne(5).ColSfondo = Color.LightCyan

                CtrGri_TipFor.GriTitoloColonne(6).Titolo = "Sdv"
                CtrGri_TipFor.GriTitoloColonne(6).Descrizione = """deviatorico"" di Muy"
                CtrGri_TipFor.GriTitoloColonne(6).TipoDato = CtrGriStringhe.TabTipoDato.Numero
                CtrGri_TipFor.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                CtrGri_TipFor.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Nessuna
                CtrGri_TipFor.GriTitoloColonne(6).Larghezza = 40
                CtrGri_TipFor.GriTitoloColonne(6).ColSfondo = Color.LightCyan

                ' A colour cell rather than text or a number; the value is a colour taken from
                ' cm_for_colr.
                CtrGri_TipFor.GriTitoloColonne(7).Titolo = "col"
                CtrGri_TipFor.GriTitoloColonne(7).Descrizione = "colore del tipo foresta" & _
                                                                "(doppio click per cambiare)"
                CtrGri_TipFor.GriTitoloColonne(7).TipoDato = CtrGriStringhe.TabTipoDato.Colore
                CtrGri_TipFor.GriTitoloColonne(7).Larghezza = 25
                CtrGri_TipFor.GriTitoloColonne(7).ColSfondo = Color.LightCyan

                CtrGri_TipFor.GriTitoloColLar = 20
                ' Row headers are 1-based: array index 0 is titled "1".
                For i = 0 To cm_for_nro - 1
                    CtrGri_TipFor.GriTitoloRighe(i).Titolo = (i + 1).ToString
                    CtrGri_TipFor.GriTitoloRighe(i).Descrizione = (i + 1).ToString
                Next i
            End If

            ' Values are copied on every call, including when the layout was kept, so edits to the
            ' arrays always reach the grid.
            For i = 0 To cm_for_nro - 1
                CtrGri_TipFor.GriValoreStringa(i, 0) = cm_for_desc(i)
                CtrGri_TipFor.GriValoreNumero(i, 1) = cm_for_hz(i)
                CtrGri_TipFor.GriValoreNumero(i, 2) = cm_for_hz_sdev(i)
                ' The four viscosity columns show the stored value times 100, so a stored 0.25
                ' displays as 25. Any value read back from these cells carries the same factor.
                CtrGri_TipFor.GriValoreNumero(i, 3) = cm_for_mx(i) * 100#
                CtrGri_TipFor.GriValoreNumero(i, 4) = cm_for_mx_sdev(i) * 100#
                CtrGri_TipFor.GriValoreNumero(i, 5) = cm_for_my(i) * 100#
                CtrGri_TipFor.GriValoreNumero(i, 6) = cm_for_my_sdev(i) * 100#
                CtrGri_TipFor.GriValoreColore(i, 7) = cm_for_colr(i)

            Next i
        End If

        ' Runs whatever the forest count is, including zero, because the slope grid's forest
        ' column shows text from cm_for_desc.
        AggiornaControlliGrigliaVersante()
    End Sub

    ''' <summary>
    ''' Syncs CtrGri_vers with the cm_vrs_VertNum vertices, one row per vertex: X, Z, terrain type
    ''' and forest type.
    ''' </summary>
    Private Sub AggiornaControlliGrigliaVersante()
        Dim i As Integer

        ' With no vertices the grid is reset to zero rows and columns and disabled.
        If cm_vrs_VertNum = 0 Then
            CtrGri_vers.GriImposta(0, 0, False)
            CtrGri_vers.Enabled = False
        Else
            CtrGri_vers.Enabled = True
            ' The row-header width is set on every call, outside the rebuild block.
            CtrGri_vers.GriTitoloColLar = 40

            If (CtrGri_vers.GriNumRig <> cm_vrs_VertNum) Or (CtrGri_TipTer.GriNumCol <> 3) Then

                ' The slope grid is built with four columns: two coordinates and two dropdown
                ' columns.
                CtrGri_vers.GriImposta(cm_vrs_VertNum, 4, False)

                CtrGri_vers.GriTitoloColonne(0).Titolo = "X"
                CtrGri_vers.GriTitoloColonne(0).Descrizione = "coordinata X del punto del versante"
                CtrGri_vers.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Lunghezza
                CtrGri_vers.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
                CtrGri_vers.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                CtrGri_vers.GriTitoloColonne(0).TipoDatoIndiceUnita = 1
                CtrGri_vers.GriTitoloColonne(0).Larghezza = 40
                CtrGri_vers.GriTitoloColonne(0).ColSfondo = Color.LightCyan

                CtrGri_vers.GriTitoloColonne(1).Titolo = "Z"
                CtrGri_vers.GriTitoloColonne(1).Descrizione = "coordinata Z del punto del versante"
                CtrGri_vers.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Lunghezza
                CtrGri_vers.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
                CtrGri_vers.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                CtrGri_vers.GriTitoloColonne(1).TipoDatoIndiceUnita = 1
                CtrGri_vers.GriTitoloColonne(1).Larghezza = 40
                CtrGri_vers.GriTitoloColonne(1).ColSfondo = Color.LightCyan

                CtrGri_vers.GriTitoloColonne(2).Titolo = "tipo terreno"
                CtrGri_vers.GriTitoloColonne(2).Descrizione = "tipo terreno"
                CtrGri_vers.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Elenco
                ' The dropdown choices come from ArrayTipiTerreno and are assigned only when the
                ' grid is rebuilt.
                CtrGri_vers.GriTitoloColonne(2).TipoDatoElenco = ArrayTipiTerreno()
                CtrGri_vers.GriTitoloColonne(2).Larghezza = 180
                CtrGri_vers.GriTitoloColonne(2).ColSfondo = Color.LightCyan

                CtrGri_vers.GriTitoloColonne(3).Titolo = "tipo foresta"
                CtrGri_vers.GriTitoloColonne(3).Descrizione = "tipo foresta"
                CtrGri_vers.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Elenco
                ' The forest dropdown choices come from ArrayTipiForesta and are assigned only in
                ' this rebuild block as well.
                CtrGri_vers.GriTitoloColonne(3).TipoDatoElenco = ArrayTipiForesta()
                CtrGri_vers.GriTitoloColonne(3).Larghezza = 180
                CtrGri_vers.GriTitoloColonne(3).ColSfondo = Color.LightCyan

                ' Vertex rows are numbered from 1, the same way as the forest grid.
                For i = 0 To cm_vrs_VertNum - 1
                    CtrGri_vers.GriTitoloRighe(i).Titolo = (i + 1).ToString
                    CtrGri_vers.GriTitoloRighe(i).Descrizione = (i + 1).ToString
                Next i
            End If

            ' Coordinates are copied unscaled, unlike the viscosity values in the forest grid.
            For i = 0 To cm_vrs_VertNum - 1
                CtrGri_vers.GriValoreNumero(i, 0) = cm_vrs_VertX(i)
                CtrGri_vers.GriValoreNumero(i, 1) = cm_vrs_VertZ(i)
                ' Each vertex stores indexes into the description arrays, and the cells show the
                ' matching text. For example, cm_vrs_PunTer(2) = 1 puts cm_ter_desc(1) in row 3.
                ' Every cm_vrs_PunTer and cm_vrs_PunFor entry must be a valid index into
                ' cm_ter_desc and cm_for_desc, or the lookup fails.
                CtrGri_vers.GriValoreStringa(i, 2) = cm_ter_desc(cm_vrs_PunTer(i))
                CtrGri_vers.GriValoreStringa(i, 3) = cm_for_desc(cm_vrs_PunFor(i))
            Next i
        End If
    End Sub

End Class
