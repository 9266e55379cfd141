' Replacement for the maker's OmniaIS library (not available): the program descriptor's file commands (report, DXF),
' written from their callers in src/.
Namespace OmniaIS

    ''' <summary>Builds the report that ProgSalvaRelazione saves.</summary>
    Public Delegate Function CreaRelazione() As RelRelazione

    Partial Public Class EstDatiProgramma

        ''' <summary>The unit conventions of the program's reports.</summary>
        Public ReadOnly Property UnitaMisura As New UMisConvenzioni

        ''' <summary>
        ''' Asks where to save the report, builds it with crea and writes it as one HTML file. The two flags and the
        ''' text are not used by this replacement. False when the user cancels.
        ''' </summary>
        Public Function ProgSalvaRelazione(ByVal dlg As SaveFileDialog, ByVal crea As CreaRelazione, ByVal opzione1 As Boolean,
                                           ByVal opzione2 As Boolean, ByVal testo As String) As Boolean
            dlg.Filter = "Relazione HTML (*.html)|*.html"
            dlg.FilterIndex = 1
            dlg.DefaultExt = "html"
            If dlg.ShowDialog() <> DialogResult.OK Then Return False
            RelHtml.Scrivi(crea(), dlg.FileName)
            Return True
        End Function

        ''' <summary>Asks where to save the drawing and writes it as an ASCII DXF file. False when the user cancels.</summary>
        Public Function ProgSalvaDXF(ByVal dlg As SaveFileDialog, ByVal dis As ICadDisegno, ByVal opt As Cad.OpzEsportaDxf) As Boolean
            dlg.Filter = "File DXF (*.dxf)|*.dxf"
            dlg.FilterIndex = 1
            dlg.DefaultExt = "dxf"
            If dlg.ShowDialog() <> DialogResult.OK Then Return False
            DXF.Scrivi(dlg.FileName, dis, opt)
            Return True
        End Function

        ''' <summary>
        ''' Asks for a DXF file and reads its 2D polylines into doc. False when the user cancels or the file cannot be
        ''' read. The flag is not used by this replacement.
        ''' </summary>
        Public Function ProgApriDXF(ByVal dlg As OpenFileDialog, ByVal doc As DXFLettoreGeometria, ByVal opzione As Boolean) As Boolean
            dlg.Filter = "File DXF (*.dxf)|*.dxf"
            dlg.FilterIndex = 1
            If dlg.ShowDialog() <> DialogResult.OK Then Return False
            Try
                Return DXF.Leggi(dlg.FileName, doc)
            Catch ex As IO.IOException
                Return False
            End Try
        End Function

    End Class

End Namespace
