

' Shows the form's terrain-type table in the secondary grid CtrGri_TipTer, taking its data from
' the per-terrain arrays cm_ter_* whose length is given by cm_ter_Num. With no terrain types the
' grid is emptied and disabled. Otherwise the 11-column layout is rebuilt only when the grid's row
' or column count differs from what is needed. The cells are then refilled from the arrays, one
' row per terrain, on every call. The slope grid is refreshed last, so the terrain list stays in
' step with the grid that follows it.
Partial Public Class CadutaMassi
    Inherits System.Windows.Forms.Form

#Region " tipologie tereno "
    ' ########################################################################
    ' #                                                                      #
    ' #                       tipologie tereno                               #
    ' #                                                                      #
    ' ########################################################################
#Region " gestione griglia "
    ' griglia secondaria terreni
    Private Sub AggiornaControlliGrigliaTipTer()
        ' Row index for the fill loop at the end, declared at method scope rather than in the loop
        ' header.
        Dim numriga As Integer

        ' With zero terrain types the grid is resized to 0 rows by 0 columns and disabled, so no
        ' cell can be edited against empty arrays.
        If cm_ter_Num = 0 Then
            ' disabilita controllo
            CtrGri_TipTer.GriImposta(0, 0, False)
            CtrGri_TipTer.Enabled = False

            ' Leaving here also skips the closing call to AggiornaControlliGrigliaVersante, so
            ' that refresh does not happen from this method when there are no terrains.
            Exit Sub
        End If

        ' abilita controllo
        CtrGri_TipTer.Enabled = True

        ' controlla dimensioni griglia
        If CtrGri_TipTer.GriNumRig <> cm_ter_Num _
            Or CtrGri_TipTer.GriNumCol <> 11 Then
            ' imposta dimensioni griglia
            CtrGri_TipTer.GriImposta(cm_ter_Num, 11, False)

            ' titoli e tipi colonne
            With CtrGri_TipTer
                ' imposta titolo colonne
                ' colonna N° 0
                .GriTitoloColonne(0).Titolo = "descrizione"
                ' Headers are written only inside the size-mismatch branch. For example, going
                ' from 3 to 4 terrain types rebuilds them. A call with the count unchanged skips
                ' straight to refilling the cell values.
                .GriTitoloColonne(0).Descrizione = "descrizione del tipo terreno"
                .GriTitoloColonne(0).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Stringa
                ' The description column is the widest at 120, because it holds free text while
                ' the others hold short numbers.
                .GriTitoloColonne(0).Larghezza = 120
                .GriTitoloColonne(0).ColSfondo = Color.LightCyan

                ' colonna N° 1
                .GriTitoloColonne(1).Titolo = "Rn"
                ' Columns 1 to 8 form four pairs, each a value followed by its "Sdv" companion:
                ' 1-2, 3-4, 5-6 and 7-8. The fill loop writes them from cm_ter_Rn/_Sdev,
                ' cm_ter_Rt/_Sdev, cm_ter_De/_Sdev and cm_ter_Mu/_Sdev in that order.
                .GriTitoloColonne(1).Descrizione = "coeff. di restituzione ""normale"""
                ' Numeric columns are written with GriValoreNumero in the fill loop. The
                ' description column is written with GriValoreStringa and the colour column with
                ' GriValoreColore, each matching the data type set here.
                .GriTitoloColonne(1).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Numero
                .GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                .GriTitoloColonne(2).TipoDatoGrandezza = OmniaIS.UMisGrandezza.Nessuna
                .GriTitoloColonne(1).Larghezza = 30
                .GriTitoloColonne(1).ColSfondo = Color.LightCyan

                ' colonna N° 2
                .GriTitoloColonne(2).Titolo = "Sdv"
                .GriTitoloColonne(2).Descrizione = """deviatorico"" di Rn"
                .GriTitoloColonne(2).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Numero
                .GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                ' Each numeric column with no unit of measure also gets the grandezza Nessuna,
                ' except the angle and length columns below.
                .GriTitoloColonne(2).TipoDatoUnitaMis = Nothing
                .GriTitoloColonne(2).TipoDatoGrandezza = OmniaIS.UMisGrandezza.Nessuna
                .GriTitoloColonne(2).Larghezza = 30
                .GriTitoloColonne(2).ColSfondo = Color.LightCyan

                ' colonna N° 3
                .GriTitoloColonne(3).Titolo = "Rt"
                .GriTitoloColonne(3).Descrizione = "coeff. di restituzione ""tangenziale"""
                .GriTitoloColonne(3).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Numero
                .GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                .GriTitoloColonne(3).TipoDatoUnitaMis = Nothing
                .GriTitoloColonne(3).TipoDatoGrandezza = OmniaIS.UMisGrandezza.Nessuna
                .GriTitoloColonne(3).Larghezza = 30
                .GriTitoloColonne(3).ColSfondo = Color.LightCyan

                ' colonna N° 4
                .GriTitoloColonne(4).Titolo = "Sdv"
                .GriTitoloColonne(4).Descrizione = """deviatorico"" di Rt"
                .GriTitoloColonne(4).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Numero
                .GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                .GriTitoloColonne(4).TipoDatoUnitaMis = Nothing
                .GriTitoloColonne(4).TipoDatoGrandezza = OmniaIS.UMisGrandezza.Nessuna
                .GriTitoloColonne(4).Larghezza = 30
                .GriTitoloColonne(4).ColSfondo = Color.LightCyan

                ' colonna N° 5
                .GriTitoloColonne(5).Titolo = "Delta"
                .GriTitoloColonne(5).Descrizione = "angolo di attrito"
                .GriTitoloColonne(5).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Numero
                .GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                .GriTitoloColonne(5).TipoDatoUnitaMis = Nothing
                ' Columns 5 and 6 are the only ones tagged AngoloPiano. The companion column
                ' carries the same quantity as the value it pairs with. Both are 40 wide instead
                ' of 30.
                .GriTitoloColonne(5).TipoDatoGrandezza = OmniaIS.UMisGrandezza.AngoloPiano
                .GriTitoloColonne(5).Larghezza = 40
                .GriTitoloColonne(5).ColSfondo = Color.LightCyan

                ' colonna N° 6
                .GriTitoloColonne(6).Titolo = "Sdv"
                .GriTitoloColonne(6).Descrizione = """deviatorico"" di Delta"
                .GriTitoloColonne(6).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Numero
                .GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                .GriTitoloColonne(6).TipoDatoUnitaMis = Nothing
                .GriTitoloColonne(6).TipoDatoGrandezza = OmniaIS.UMisGrandezza.AngoloPiano
                .GriTitoloColonne(6).Larghezza = 40
                .GriTitoloColonne(6).ColSfondo = Color.LightCyan

                ' colonna N° 7
                .GriTitoloColonne(7).Titolo = "Mu"
                .GriTitoloColonne(7).Descrizione = "coefficiente di attrito volvente"
                .GriTitoloColonne(7).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Numero
                .GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                .GriTitoloColonne(7).TipoDatoUnitaMis = Nothing
                ' Mu and its companion use Nessuna but keep the wider 40 setting of the angle
                ' pair.
                .GriTitoloColonne(7).TipoDatoGrandezza = OmniaIS.UMisGrandezza.Nessuna
                .GriTitoloColonne(7).Larghezza = 40
                .GriTitoloColonne(7).ColSfondo = Color.LightCyan

                ' colonna N° 8
                .GriTitoloColonne(8).Titolo = "Sdv"
                .GriTitoloColonne(8).Descrizione = """deviatorico"" di Mu"
                .GriTitoloColonne(8).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Numero
                .GriTitoloColonne(8).TipoDatoOpzioniNumero.Arrotondamento = OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                .GriTitoloColonne(8).TipoDatoUnitaMis = Nothing
                .GriTitoloColonne(8).TipoDatoGrandezza = OmniaIS.UMisGrandezza.Nessuna
                .GriTitoloColonne(8).Larghezza = 40
                .GriTitoloColonne(8).ColSfondo = Color.LightCyan

                ' colonna N° 9
                .GriTitoloColonne(9).Titolo = "S"
                .GriTitoloColonne(9).Descrizione = "rugosità (altezza massima delle asperità sulla linea media)"
                .GriTitoloColonne(9).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Numero
                .GriTitoloColonne(9).TipoDatoOpzioniNumero.Arrotondamento = OmniaIS.UMis.OpzTestoNumero.MetodoArrotondamento.Normale
                .GriTitoloColonne(9).TipoDatoUnitaMis = Nothing
                ' Column 9 is the only one tagged Lunghezza. It has no companion column and is
                ' filled from cm_ter_Sr.
                .GriTitoloColonne(9).TipoDatoGrandezza = OmniaIS.UMisGrandezza.Lunghezza
                .GriTitoloColonne(9).Larghezza = 30
                .GriTitoloColonne(9).ColSfondo = Color.LightCyan

                ' colonna N° 10
                .GriTitoloColonne(10).Titolo = "col"
                .GriTitoloColonne(10).Descrizione = "colore del tipo terreno(doppio click per cambiare)"
                ' The last column uses the Colore data type. Its description tells the user that a
                ' double click changes it, and it is filled from cm_ter_colr.
                .GriTitoloColonne(10).TipoDato = OmniaIS.CtrGriStringhe.TabTipoDato.Colore
                .GriTitoloColonne(10).Larghezza = 25
                .GriTitoloColonne(10).ColSfondo = Color.LightCyan
            End With

            ' imposta titoli righe
            With CtrGri_TipTer
                ' Row headers are 1-based labels over 0-based indices. With 3 terrains, rows 0, 1
                ' and 2 show "1", "2" and "3".
                For i As Integer = 0 To cm_ter_Num - 1
                    ' The row-header column width is set to the same 20 on each pass.
                    .GriTitoloColLar = 20
                    .GriTitoloRighe(i).Titolo = (i + 1).ToString
                    .GriTitoloRighe(i).Descrizione = (i + 1).ToString
                Next
            End With
        End If

        ' riempe tabella
        With CtrGri_TipTer
            ' This fill runs on every call that gets past the zero check, even when the layout was
            ' kept, so edited array values always reach the grid. Each cm_ter_* array must hold at
            ' least cm_ter_Num entries, or indexing row cm_ter_Num - 1 fails.
            For numriga = 0 To cm_ter_Num - 1
                .GriValoreStringa(numriga, 0) = cm_ter_desc(numriga)
                .GriValoreNumero(numriga, 1) = cm_ter_Rn(numriga)
                .GriValoreNumero(numriga, 2) = cm_ter_Rn_Sdev(numriga)
                .GriValoreNumero(numriga, 3) = cm_ter_Rt(numriga)
                .GriValoreNumero(numriga, 4) = cm_ter_Rt_Sdev(numriga)
                .GriValoreNumero(numriga, 5) = cm_ter_De(numriga)
                .GriValoreNumero(numriga, 6) = cm_ter_De_Sdev(numriga)
                .GriValoreNumero(numriga, 7) = cm_ter_Mu(numriga)
                .GriValoreNumero(numriga, 8) = cm_ter_Mu_Sdev(numriga)
                .GriValoreNumero(numriga, 9) = cm_ter_Sr(numriga)
                ' Column 10 is written last. After the loop ends, the slope grid is refreshed
                ' using the terrain data now shown here.
                .GriValoreColore(numriga, 10) = cm_ter_colr(numriga)
            Next
        End With

        ' aggiorna controlli
        AggiornaControlliGrigliaVersante()
    End Sub
#End Region
#End Region

End Class
