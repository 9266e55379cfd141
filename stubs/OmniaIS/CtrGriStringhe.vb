' Replacement for the maker's OmniaIS library (not available): the typed grid CtrGriStringhe, written from its callers
' in src/.
Namespace OmniaIS

    ''' <summary>
    ''' A grid of cells with typed columns: text, number (held in internal units, shown in the column's quantity and
    ''' unit, the unit written in the column title), list (a choice among TipoDatoElenco, held as an index) and colour.
    ''' The grid keeps its own values; a DataGridView only shows them.
    ''' A user edit (text or number typed in the cell; a list cell or a colour cell double-clicked, the colour chosen
    ''' in FrmColore) raises ISGriTextChanging with the new value; ConsentiModifica = False (the default is True)
    ''' refuses it, and the cell shows its previous value and the refusal is signalled as GriSegnala says. When the
    ''' handler itself writes that cell or rebuilds the grid, what the handler wrote stands. Handlers may rebuild and
    ''' refill the grid from inside its own events.
    ''' </summary>
    Public Class CtrGriStringhe
        Inherits UserControl

        Public Enum TabTipoDato
            Stringa = 0
            Numero = 1
            Elenco = 2
            Colore = 3
        End Enum

        ''' <summary>How a refused value is signalled: Grafica colours the cell; MessaggioBox_Celle shows a message box.</summary>
        Public Enum TabTipoSegnalazione
            Grafica = 0
            MessaggioBox_Celle = 1
        End Enum

        ''' <summary>The new value of cell (IRig, ICol) proposed by the user; a handler may refuse it.</summary>
        Public Class ISGriTextChangingEventArgs
            Inherits EventArgs

            Public ReadOnly Property ICol As Integer
            Public ReadOnly Property IRig As Integer
            ''' <summary>The text typed, or the text of the item chosen in a list.</summary>
            Public ReadOnly Property ValoreStringaNuovo As String
            ''' <summary>The number typed, in internal units.</summary>
            Public ReadOnly Property ValoreNumeroNuovo As Double
            Public ReadOnly Property ValoreColoreNuovo As Color
            ''' <summary>The index of the item chosen in a list.</summary>
            Public ReadOnly Property ValoreElencoStringheNuovo As Integer

            Friend Sub New(col As Integer, rig As Integer, stringa As String, numero As Double, colore As Color, indice As Integer)
                ICol = col
                IRig = rig
                ValoreStringaNuovo = stringa
                ValoreNumeroNuovo = numero
                ValoreColoreNuovo = colore
                ValoreElencoStringheNuovo = indice
            End Sub

            ''' <summary>True (the default) accepts the value; False refuses it.</summary>
            Public Property ConsentiModifica As Boolean = True
        End Class

        Public Class ISGriSelectedIndexChangedEventArgs
            Inherits EventArgs
        End Class

        ''' <summary>A column's title and type; every change shows at once.</summary>
        Public Class TitoloColonna
            Private ReadOnly m_griglia As CtrGriStringhe
            Private ReadOnly m_indice As Integer
            Private m_titolo As String = ""
            Private m_descrizione As String = ""
            Private m_tipo As TabTipoDato = TabTipoDato.Stringa
            Private m_larghezza As Integer = 60
            Private m_sfondo As Color = SystemColors.Window
            Private m_opzioni As UMis.OpzTestoNumero = UMis.OpzTestoNumero.Predefinite()
            Private m_grandezza As UMisGrandezza = UMisGrandezza.Nessuna
            Private m_indiceUnita As Integer
            Private m_unitaMis As Object
            Private m_elenco As String() = New String() {}
            Private m_solaLettura As Boolean

            Friend Sub New(griglia As CtrGriStringhe, indice As Integer)
                m_griglia = griglia
                m_indice = indice
            End Sub

            Private Sub Cambiata()
                m_griglia.ColonnaCambiata(m_indice)
            End Sub

            Public Property Titolo As String
                Get
                    Return m_titolo
                End Get
                Set(value As String)
                    m_titolo = If(value, "")
                    Cambiata()
                End Set
            End Property

            ''' <summary>Shown as the title's tooltip.</summary>
            Public Property Descrizione As String
                Get
                    Return m_descrizione
                End Get
                Set(value As String)
                    m_descrizione = If(value, "")
                    Cambiata()
                End Set
            End Property

            Public Property TipoDato As TabTipoDato
                Get
                    Return m_tipo
                End Get
                Set(value As TabTipoDato)
                    m_tipo = value
                    Cambiata()
                End Set
            End Property

            Public Property Larghezza As Integer
                Get
                    Return m_larghezza
                End Get
                Set(value As Integer)
                    m_larghezza = value
                    Cambiata()
                End Set
            End Property

            Public Property ColSfondo As Color
                Get
                    Return m_sfondo
                End Get
                Set(value As Color)
                    m_sfondo = value
                    Cambiata()
                End Set
            End Property

            ''' <summary>The text options of a number column; never Nothing (callers change its rounding in place).</summary>
            Public Property TipoDatoOpzioniNumero As UMis.OpzTestoNumero
                Get
                    Return m_opzioni
                End Get
                Set(value As UMis.OpzTestoNumero)
                    m_opzioni = If(value, UMis.OpzTestoNumero.Predefinite())
                    Cambiata()
                End Set
            End Property

            Public Property TipoDatoGrandezza As UMisGrandezza
                Get
                    Return m_grandezza
                End Get
                Set(value As UMisGrandezza)
                    m_grandezza = If(value, UMisGrandezza.Nessuna)
                    Cambiata()
                End Set
            End Property

            ''' <summary>The unit of the number column, as an index in its quantity's units (0 = internal unit).</summary>
            Public Property TipoDatoIndiceUnita As Integer
                Get
                    Return m_indiceUnita
                End Get
                Set(value As Integer)
                    m_indiceUnita = value
                    Cambiata()
                End Set
            End Property

            ''' <summary>Kept only: the callers set it to Nothing, the quantity and unit index decide the unit.</summary>
            Public Property TipoDatoUnitaMis As Object
                Get
                    Return m_unitaMis
                End Get
                Set(value As Object)
                    m_unitaMis = value
                End Set
            End Property

            ''' <summary>The items of a list column.</summary>
            Public Property TipoDatoElenco As String()
                Get
                    Return m_elenco
                End Get
                Set(value As String())
                    m_elenco = If(value, New String() {})
                    Cambiata()
                End Set
            End Property

            Public Property SolaLettura As Boolean
                Get
                    Return m_solaLettura
                End Get
                Set(value As Boolean)
                    m_solaLettura = value
                    Cambiata()
                End Set
            End Property
        End Class

        ''' <summary>A row's title.</summary>
        Public Class TitoloRiga
            Private ReadOnly m_griglia As CtrGriStringhe
            Private ReadOnly m_indice As Integer
            Private m_titolo As String = ""
            Private m_descrizione As String = ""

            Friend Sub New(griglia As CtrGriStringhe, indice As Integer)
                m_griglia = griglia
                m_indice = indice
            End Sub

            Public Property Titolo As String
                Get
                    Return m_titolo
                End Get
                Set(value As String)
                    m_titolo = If(value, "")
                    m_griglia.RigaCambiata(m_indice)
                End Set
            End Property

            ''' <summary>Shown as the title's tooltip.</summary>
            Public Property Descrizione As String
                Get
                    Return m_descrizione
                End Get
                Set(value As String)
                    m_descrizione = If(value, "")
                    m_griglia.RigaCambiata(m_indice)
                End Set
            End Property
        End Class

        ''' <summary>The value of one cell, whatever its column's type.</summary>
        Private Class Cella
            Public Testo As String = ""
            Public Numero As Double
            Public Colore As Color = Color.White
            Public Indice As Integer = -1
            ''' <summary>The text last written into the shown cell.</summary>
            Public Mostrato As String = ""
        End Class

        Public Event ISGriTextChanging(sender As Object, e As ISGriTextChangingEventArgs)
        Public Event ISGriSelectedIndexChanged(sender As Object, e As ISGriSelectedIndexChangedEventArgs)

        Private ReadOnly m_dgv As DataGridView
        Private ReadOnly m_elenco As ComboBox
        Private ReadOnly m_lampo As Timer

        Private m_nc As Integer
        Private ReadOnly m_colonne As New List(Of TitoloColonna)
        Private ReadOnly m_righe As New List(Of Cella())
        Private ReadOnly m_titoliRighe As New List(Of TitoloRiga)
        Private m_sel As Integer = -1
        Private m_larTitoli As Integer = 20
        Private m_segnala As TabTipoSegnalazione = TabTipoSegnalazione.Grafica

        ' Raised while the grid writes into the DataGridView itself, so that its events are not taken as the user's.
        Private m_codice As Boolean
        ' Counts the rebuilds, so that an edit begun before a rebuild is dropped.
        Private m_generazione As Integer
        ' The cell whose ISGriTextChanging is being raised, and whether a handler wrote it (or rebuilt the grid).
        Private m_inEvento As Integer
        Private m_evR As Integer = -1
        Private m_evC As Integer = -1
        Private m_scrittoDaCodice As Boolean
        ' The cell the open list belongs to.
        Private m_elencoR As Integer
        Private m_elencoC As Integer
        Private m_elencoGen As Integer
        ' The cells coloured to signal a refusal.
        Private ReadOnly m_segnalate As New List(Of Point)

        Public Sub New()
            m_dgv = New DataGridView With {
                .Dock = DockStyle.Fill,
                .BorderStyle = BorderStyle.None,
                .AllowUserToAddRows = False,
                .AllowUserToDeleteRows = False,
                .AllowUserToResizeRows = False,
                .AllowUserToOrderColumns = False,
                .MultiSelect = False,
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing,
                .ShowCellToolTips = True,
                .BackgroundColor = SystemColors.Window,
                .RowHeadersWidth = m_larTitoli}
            m_dgv.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            m_elenco = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}
            m_dgv.Controls.Add(m_elenco)
            Controls.Add(m_dgv)
            m_lampo = New Timer With {.Interval = 700}
            AddHandler m_dgv.CellEndEdit, AddressOf Dgv_CellEndEdit
            AddHandler m_dgv.CellDoubleClick, AddressOf Dgv_CellDoubleClick
            AddHandler m_dgv.CurrentCellChanged, AddressOf Dgv_CurrentCellChanged
            AddHandler m_dgv.DataError, AddressOf Dgv_DataError
            AddHandler m_dgv.HandleCreated, AddressOf Dgv_HandleCreated
            AddHandler m_elenco.SelectionChangeCommitted, AddressOf Elenco_SelectionChangeCommitted
            AddHandler m_elenco.Leave, AddressOf Elenco_Leave
            AddHandler m_lampo.Tick, AddressOf Lampo_Tick
        End Sub

#Region "Disposizione e valori"

        ''' <summary>
        ''' Empties the grid and gives it nRighe rows and nColonne columns with new titles (text columns, no title).
        ''' The third argument is accepted and not used (callers always pass False). No row stays selected.
        ''' </summary>
        Public Sub GriImposta(nRighe As Integer, nColonne As Integer, b As Boolean)
            PreparaRicostruzione()
            Using DaCodice()
                m_dgv.Rows.Clear()
                m_dgv.Columns.Clear()
                m_colonne.Clear()
                m_righe.Clear()
                m_titoliRighe.Clear()
                m_nc = Math.Max(0, nColonne)
                For c As Integer = 0 To m_nc - 1
                    m_colonne.Add(New TitoloColonna(Me, c))
                    m_dgv.Columns.Add(New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.NotSortable})
                Next
                AggiungiRighe(Math.Max(0, nRighe))
                For c As Integer = 0 To m_nc - 1
                    ColonnaCambiata(c)
                Next
            End Using
            NessunaSelezione()
        End Sub

        ''' <summary>The number of rows; setting it keeps the columns and the values of the rows that remain.</summary>
        Public Property GriNumRig As Integer
            Get
                Return m_righe.Count
            End Get
            Set(value As Integer)
                PreparaRicostruzione()
                Dim n As Integer = Math.Max(0, value)
                Using DaCodice()
                    Do While m_righe.Count > n
                        Dim ultima As Integer = m_righe.Count - 1
                        If m_nc > 0 Then m_dgv.Rows.RemoveAt(ultima)
                        m_righe.RemoveAt(ultima)
                        m_titoliRighe.RemoveAt(ultima)
                    Loop
                    If m_righe.Count < n Then AggiungiRighe(n - m_righe.Count)
                End Using
                NessunaSelezione()
            End Set
        End Property

        Public ReadOnly Property GriNumCol As Integer
            Get
                Return m_nc
            End Get
        End Property

        ''' <summary>The selected row, -1 when none.</summary>
        Public ReadOnly Property GriSelRig As Integer
            Get
                Return m_sel
            End Get
        End Property

        ''' <summary>Selects row r (its first cell becomes the current cell); outside the rows, selects none.</summary>
        Public Sub GriAttivaRiga(r As Integer)
            ImpostaSelezione(ImpostaCorrente(r))
        End Sub

        ''' <summary>The width of the row-title column.</summary>
        Public Property GriTitoloColLar As Integer
            Get
                Return m_larTitoli
            End Get
            Set(value As Integer)
                m_larTitoli = value
                m_dgv.RowHeadersVisible = value > 0
                If value > 0 Then m_dgv.RowHeadersWidth = Math.Max(4, value)
            End Set
        End Property

        Public Property GriSegnala As TabTipoSegnalazione
            Get
                Return m_segnala
            End Get
            Set(value As TabTipoSegnalazione)
                m_segnala = value
            End Set
        End Property

        Public ReadOnly Property GriTitoloColonne(i As Integer) As TitoloColonna
            Get
                Return m_colonne(i)
            End Get
        End Property

        Public ReadOnly Property GriTitoloRighe(i As Integer) As TitoloRiga
            Get
                Return m_titoliRighe(i)
            End Get
        End Property

        ''' <summary>
        ''' The cell's text as shown. Set: a text cell takes it; a list cell chooses the item with that text; a number
        ''' cell reads it as a number in the shown unit.
        ''' </summary>
        Public Property GriValoreStringa(r As Integer, c As Integer) As String
            Get
                Return TestoCella(r, c)
            End Get
            Set(value As String)
                Dim cella As Cella = m_righe(r)(c)
                Dim col As TitoloColonna = m_colonne(c)
                cella.Testo = If(value, "")
                Select Case col.TipoDato
                    Case TabTipoDato.Elenco
                        cella.Indice = IndiceInElenco(col.TipoDatoElenco, cella.Testo)
                    Case TabTipoDato.Numero
                        col.TipoDatoGrandezza.LeggiInterno(cella.Testo, col.TipoDatoIndiceUnita, cella.Numero)
                End Select
                ScrittaDaCodice(r, c)
            End Set
        End Property

        ''' <summary>The number of a cell, in internal units.</summary>
        Public Property GriValoreNumero(r As Integer, c As Integer) As Double
            Get
                Return m_righe(r)(c).Numero
            End Get
            Set(value As Double)
                m_righe(r)(c).Numero = value
                ScrittaDaCodice(r, c)
            End Set
        End Property

        Public Property GriValoreColore(r As Integer, c As Integer) As Color
            Get
                Return m_righe(r)(c).Colore
            End Get
            Set(value As Color)
                m_righe(r)(c).Colore = value
                ScrittaDaCodice(r, c)
            End Set
        End Property

        ''' <summary>The index of the item chosen in a list cell (-1 when none).</summary>
        Public Property GriValoreIndice(r As Integer, c As Integer) As Integer
            Get
                Return m_righe(r)(c).Indice
            End Get
            Set(value As Integer)
                Dim cella As Cella = m_righe(r)(c)
                cella.Indice = value
                Dim elenco As String() = m_colonne(c).TipoDatoElenco
                If value >= 0 AndAlso value < elenco.Length Then cella.Testo = elenco(value)
                ScrittaDaCodice(r, c)
            End Set
        End Property

#End Region

#Region "Modifiche dell'utente"

        ''' <summary>
        ''' The one path of every user edit: builds the new value, raises ISGriTextChanging, then stores the value or
        ''' signals the refusal, unless the handler wrote the cell or rebuilt the grid itself.
        ''' </summary>
        Private Sub ModificaDaUtente(r As Integer, c As Integer, testo As String, indice As Integer, colore As Color)
            If r < 0 OrElse r >= m_righe.Count OrElse c < 0 OrElse c >= m_nc Then Return
            Dim col As TitoloColonna = m_colonne(c)
            Dim cella As Cella = m_righe(r)(c)
            If col.SolaLettura Then
                Mostra(r, c)
                Return
            End If
            Dim nuovoTesto As String = cella.Testo
            Dim nuovoNumero As Double = cella.Numero
            Dim nuovoColore As Color = cella.Colore
            Dim nuovoIndice As Integer = cella.Indice
            Select Case col.TipoDato
                Case TabTipoDato.Numero
                    If Not col.TipoDatoGrandezza.LeggiInterno(testo, col.TipoDatoIndiceUnita, nuovoNumero) Then
                        Segnala(r, c)
                        Mostra(r, c)
                        Return
                    End If
                    nuovoTesto = testo
                Case TabTipoDato.Elenco
                    Dim elenco As String() = col.TipoDatoElenco
                    If testo IsNot Nothing Then indice = IndiceInElenco(elenco, testo)
                    nuovoIndice = indice
                    nuovoTesto = If(indice >= 0 AndAlso indice < elenco.Length, elenco(indice), "")
                Case TabTipoDato.Colore
                    nuovoColore = colore
                Case Else
                    nuovoTesto = If(testo, "")
            End Select

            Dim e As New ISGriTextChangingEventArgs(c, r, nuovoTesto, nuovoNumero, nuovoColore, nuovoIndice)
            m_evR = r
            m_evC = c
            m_scrittoDaCodice = False
            m_inEvento += 1
            Try
                RaiseEvent ISGriTextChanging(Me, e)
            Finally
                m_inEvento -= 1
            End Try
            If m_scrittoDaCodice Then Return

            If e.ConsentiModifica Then
                Select Case col.TipoDato
                    Case TabTipoDato.Numero
                        cella.Numero = nuovoNumero
                    Case TabTipoDato.Elenco
                        cella.Indice = nuovoIndice
                        cella.Testo = nuovoTesto
                    Case TabTipoDato.Colore
                        cella.Colore = nuovoColore
                    Case Else
                        cella.Testo = nuovoTesto
                End Select
            Else
                Segnala(r, c)
            End If
            Mostra(r, c)
        End Sub

        Private Sub Dgv_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
            If m_codice OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim r As Integer = e.RowIndex
            Dim c As Integer = e.ColumnIndex
            Dim testo As String = Convert.ToString(m_dgv.Rows(r).Cells(c).Value)
            If testo = m_righe(r)(c).Mostrato Then Return
            ' Taken after the DataGridView has finished its own work, so that handlers may rebuild it.
            Dim gen As Integer = m_generazione
            BeginInvoke(New Action(Sub()
                                       If gen = m_generazione Then ModificaDaUtente(r, c, testo, -1, Color.Empty)
                                   End Sub))
        End Sub

        Private Sub Dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= m_nc Then Return
            Dim r As Integer = e.RowIndex
            Dim c As Integer = e.ColumnIndex
            Dim col As TitoloColonna = m_colonne(c)
            If col.SolaLettura Then Return
            Dim gen As Integer = m_generazione
            Select Case col.TipoDato
                Case TabTipoDato.Colore
                    BeginInvoke(New Action(Sub() ScegliColore(r, c, gen)))
                Case TabTipoDato.Elenco
                    BeginInvoke(New Action(Sub() ApriElenco(r, c, gen)))
                Case Else
                    If Not m_dgv.IsCurrentCellInEditMode Then m_dgv.BeginEdit(True)
            End Select
        End Sub

        Private Sub ScegliColore(r As Integer, c As Integer, gen As Integer)
            If gen <> m_generazione OrElse r >= m_righe.Count Then Return
            Using f As New FrmColore
                f.ColColore = m_righe(r)(c).Colore
                If f.ShowDialog(FindForm()) = DialogResult.OK AndAlso gen = m_generazione Then
                    ModificaDaUtente(r, c, Nothing, -1, f.ColColore)
                End If
            End Using
        End Sub

        ''' <summary>Opens a drop-down list over the cell, with its current item chosen.</summary>
        Private Sub ApriElenco(r As Integer, c As Integer, gen As Integer)
            If gen <> m_generazione OrElse r >= m_righe.Count Then Return
            Dim rett As Rectangle = m_dgv.GetCellDisplayRectangle(c, r, False)
            If rett.Width <= 0 OrElse rett.Height <= 0 Then Return
            m_elenco.Items.Clear()
            m_elenco.Items.AddRange(m_colonne(c).TipoDatoElenco)
            Dim i As Integer = m_righe(r)(c).Indice
            m_elenco.SelectedIndex = If(i >= 0 AndAlso i < m_elenco.Items.Count, i, -1)
            m_elencoR = r
            m_elencoC = c
            m_elencoGen = gen
            m_elenco.SetBounds(rett.X, rett.Y, Math.Max(rett.Width, 60), rett.Height)
            m_elenco.Visible = True
            m_elenco.BringToFront()
            m_elenco.Focus()
            m_elenco.DroppedDown = True
        End Sub

        Private Sub Elenco_SelectionChangeCommitted(sender As Object, e As EventArgs)
            Dim indice As Integer = m_elenco.SelectedIndex
            Dim r As Integer = m_elencoR
            Dim c As Integer = m_elencoC
            Dim gen As Integer = m_elencoGen
            BeginInvoke(New Action(Sub()
                                       ChiudiElenco()
                                       If gen = m_generazione AndAlso indice >= 0 Then ModificaDaUtente(r, c, Nothing, indice, Color.Empty)
                                   End Sub))
        End Sub

        Private Sub Elenco_Leave(sender As Object, e As EventArgs)
            m_elenco.Visible = False
        End Sub

        Private Sub ChiudiElenco()
            If Not m_elenco.Visible Then Return
            Dim avevaFuoco As Boolean = m_elenco.Focused
            m_elenco.Visible = False
            If avevaFuoco Then m_dgv.Focus()
        End Sub

        Private Sub Dgv_CurrentCellChanged(sender As Object, e As EventArgs)
            If m_codice Then Return
            ' Only the user's clicks and keys select a row: a current cell that the DataGridView picks by itself
            ' (when it is shown, say) is not a selection.
            If Not m_dgv.ContainsFocus AndAlso Control.MouseButtons = MouseButtons.None Then Return
            ImpostaSelezione(If(m_dgv.CurrentCell Is Nothing, -1, m_dgv.CurrentCell.RowIndex))
        End Sub

        ''' <summary>
        ''' When it is first shown the DataGridView may pick a current cell by itself: the selection set before (none,
        ''' or the row of GriAttivaRiga) is shown instead.
        ''' </summary>
        Private Sub Dgv_HandleCreated(sender As Object, e As EventArgs)
            m_dgv.BeginInvoke(New Action(Sub()
                                             If Not m_dgv.IsCurrentCellInEditMode Then ImpostaCorrente(m_sel)
                                         End Sub))
        End Sub

        Private Sub Dgv_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
        End Sub

        Private Sub ImpostaSelezione(r As Integer)
            If r = m_sel Then Return
            m_sel = r
            RaiseEvent ISGriSelectedIndexChanged(Me, New ISGriSelectedIndexChangedEventArgs())
        End Sub

        ''' <summary>Makes the first cell of row r the current cell, or none when r is not a shown row; returns r or -1.</summary>
        Private Function ImpostaCorrente(r As Integer) As Integer
            If r < 0 OrElse r >= m_dgv.Rows.Count OrElse m_nc = 0 Then r = -1
            Using DaCodice()
                m_dgv.CurrentCell = If(r < 0, Nothing, m_dgv.Rows(r).Cells(0))
            End Using
            Return r
        End Function

        ''' <summary>After a rebuild: no current cell and no row selected.</summary>
        Private Sub NessunaSelezione()
            Using DaCodice()
                m_dgv.CurrentCell = Nothing
                m_dgv.ClearSelection()
            End Using
            ImpostaSelezione(-1)
        End Sub

        ''' <summary>Signals a refused or unreadable value in cell (r, c) as GriSegnala says.</summary>
        Private Sub Segnala(r As Integer, c As Integer)
            If m_segnala = TabTipoSegnalazione.MessaggioBox_Celle Then
                MessageBox.Show(FindForm(), String.Format("Valore non accettato (riga {0}, colonna ""{1}"").", r + 1, m_colonne(c).Titolo),
                                "Valore non accettato", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            If m_nc = 0 OrElse r >= m_dgv.Rows.Count Then Return
            m_segnalate.Add(New Point(c, r))
            m_lampo.Stop()
            m_lampo.Start()
        End Sub

        Private Sub Lampo_Tick(sender As Object, e As EventArgs)
            m_lampo.Stop()
            Dim celle As Point() = m_segnalate.ToArray()
            m_segnalate.Clear()
            For Each p As Point In celle
                If p.Y < m_righe.Count AndAlso p.X < m_nc Then Mostra(p.Y, p.X)
            Next
        End Sub

#End Region

#Region "Visualizzazione"

        ''' <summary>Raises m_codice until the result is disposed: what the grid then writes into the DataGridView is not the user's.</summary>
        Private Function DaCodice() As IDisposable
            m_codice = True
            Return New FineCodice(Me)
        End Function

        Private NotInheritable Class FineCodice
            Implements IDisposable

            Private ReadOnly m_griglia As CtrGriStringhe

            Friend Sub New(griglia As CtrGriStringhe)
                m_griglia = griglia
            End Sub

            Public Sub Dispose() Implements IDisposable.Dispose
                m_griglia.m_codice = False
            End Sub
        End Class

        ''' <summary>Before a rebuild: drops any edit in progress and any open list.</summary>
        Private Sub PreparaRicostruzione()
            m_generazione += 1
            m_segnalate.Clear()
            m_elenco.Visible = False
            If m_inEvento > 0 Then m_scrittoDaCodice = True
            If m_dgv.IsCurrentCellInEditMode Then
                Using DaCodice()
                    m_dgv.CancelEdit()
                    m_dgv.EndEdit()
                End Using
            End If
        End Sub

        Private Sub AggiungiRighe(n As Integer)
            For k As Integer = 1 To n
                Dim celle(m_nc - 1) As Cella
                For c As Integer = 0 To m_nc - 1
                    celle(c) = New Cella()
                Next
                m_righe.Add(celle)
                m_titoliRighe.Add(New TitoloRiga(Me, m_titoliRighe.Count))
            Next
            If m_nc = 0 OrElse n = 0 Then Return
            Dim primo As Integer = m_dgv.Rows.Count
            m_dgv.Rows.Add(n)
            For r As Integer = primo To m_righe.Count - 1
                For c As Integer = 0 To m_nc - 1
                    Mostra(r, c)
                Next
            Next
        End Sub

        ''' <summary>A value written by code: shown, and noted when it is the cell whose edit event is running.</summary>
        Private Sub ScrittaDaCodice(r As Integer, c As Integer)
            If m_inEvento > 0 AndAlso r = m_evR AndAlso c = m_evC Then m_scrittoDaCodice = True
            Mostra(r, c)
        End Sub

        Friend Sub ColonnaCambiata(c As Integer)
            If c >= m_dgv.Columns.Count Then Return
            Dim t As TitoloColonna = m_colonne(c)
            Dim dc As DataGridViewColumn = m_dgv.Columns(c)
            Using DaCodice()
                Dim simbolo As String = t.TipoDatoGrandezza.Simbolo(t.TipoDatoIndiceUnita)
                If t.TipoDato = TabTipoDato.Numero AndAlso simbolo.Length > 0 Then
                    dc.HeaderText = t.Titolo & " [" & simbolo & "]"
                Else
                    dc.HeaderText = t.Titolo
                End If
                dc.ToolTipText = t.Descrizione
                dc.Width = Math.Max(dc.MinimumWidth, t.Larghezza)
                dc.DefaultCellStyle.BackColor = t.ColSfondo
                dc.DefaultCellStyle.Alignment = If(t.TipoDato = TabTipoDato.Numero, DataGridViewContentAlignment.MiddleRight,
                                                   DataGridViewContentAlignment.MiddleLeft)
                ' Lists and colours are changed by a double click, not by typing.
                dc.ReadOnly = t.SolaLettura OrElse t.TipoDato = TabTipoDato.Elenco OrElse t.TipoDato = TabTipoDato.Colore
            End Using
            For r As Integer = 0 To m_righe.Count - 1
                Dim cella As Cella = m_righe(r)(c)
                If t.TipoDato = TabTipoDato.Elenco AndAlso cella.Indice < 0 AndAlso cella.Testo.Length > 0 Then
                    cella.Indice = IndiceInElenco(t.TipoDatoElenco, cella.Testo)
                End If
                Mostra(r, c)
            Next
        End Sub

        Friend Sub RigaCambiata(r As Integer)
            If m_nc = 0 OrElse r >= m_dgv.Rows.Count Then Return
            Dim t As TitoloRiga = m_titoliRighe(r)
            Using DaCodice()
                m_dgv.Rows(r).HeaderCell.Value = t.Titolo
                m_dgv.Rows(r).HeaderCell.ToolTipText = t.Descrizione
            End Using
        End Sub

        ''' <summary>The text a cell shows ("" for a colour cell, which shows its colour).</summary>
        Private Function TestoCella(r As Integer, c As Integer) As String
            Dim cella As Cella = m_righe(r)(c)
            Dim col As TitoloColonna = m_colonne(c)
            Select Case col.TipoDato
                Case TabTipoDato.Numero
                    Return col.TipoDatoOpzioniNumero.Testo(col.TipoDatoGrandezza.DaInterno(cella.Numero, col.TipoDatoIndiceUnita))
                Case TabTipoDato.Elenco
                    Dim elenco As String() = col.TipoDatoElenco
                    If cella.Indice >= 0 AndAlso cella.Indice < elenco.Length Then Return elenco(cella.Indice)
                    Return cella.Testo
                Case TabTipoDato.Colore
                    Return ""
                Case Else
                    Return cella.Testo
            End Select
        End Function

        ''' <summary>Writes cell (r, c) into the shown grid.</summary>
        Private Sub Mostra(r As Integer, c As Integer)
            If c >= m_dgv.Columns.Count OrElse r >= m_dgv.Rows.Count Then Return
            Dim cella As Cella = m_righe(r)(c)
            Dim dc As DataGridViewCell = m_dgv.Rows(r).Cells(c)
            Dim testo As String = TestoCella(r, c)
            Using DaCodice()
                Select Case m_colonne(c).TipoDato
                    Case TabTipoDato.Colore
                        dc.Style.BackColor = cella.Colore
                        dc.Style.SelectionBackColor = cella.Colore
                    Case Else
                        dc.Style.BackColor = If(m_segnalate.Contains(New Point(c, r)), Color.LightSalmon, Color.Empty)
                        dc.Style.SelectionBackColor = Color.Empty
                End Select
                cella.Mostrato = testo
                dc.Value = testo
            End Using
        End Sub

        Private Shared Function IndiceInElenco(elenco As String(), testo As String) As Integer
            Dim i As Integer = Array.IndexOf(elenco, testo)
            If i >= 0 Then Return i
            For k As Integer = 0 To elenco.Length - 1
                If String.Equals(elenco(k), testo, StringComparison.CurrentCultureIgnoreCase) Then Return k
            Next
            Return -1
        End Function

#End Region

        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            m_dgv.BackgroundColor = BackColor
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then m_lampo.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
