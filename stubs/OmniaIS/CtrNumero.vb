' Replacement for the maker's OmniaIS library (not available): the numeric field CtrNumero, written from its callers
' in src/.
Namespace OmniaIS

    ''' <summary>
    ''' A numeric text box that knows its quantity and unit. NumValore is held in internal units and shown in unit
    ''' NumIndiceUnita of NumGrandezza, with the unit's symbol at the right.
    ''' The user's text is taken when the user presses Enter or leaves the box after typing (not at each keystroke,
    ''' so that partial input is never judged): ISNumTextChanging then carries the new value in internal units; a
    ''' handler that sets ConsentiModifica = False refuses it, and the box shows the previous value again and signals
    ''' the refusal; otherwise NumValore takes the value and ISNumTextChanged is raised. Text that is not a number is
    ''' refused the same way without an event. Escape restores the shown value. A value set by code raises no event.
    ''' </summary>
    Public Class CtrNumero
        Inherits UserControl

        ''' <summary>How a refused value is signalled: solori colours the box; Aggiungi also shows a tooltip.</summary>
        Public Enum NumTipoSegnalazione
            solori = 0
            Aggiungi = 1
        End Enum

        ''' <summary>The new value proposed by the user, in internal units; a handler may refuse it.</summary>
        Public Class ISNumTextChangingEventArgs
            Inherits EventArgs

            Private ReadOnly m_valore As Double

            Public Sub New(valoreNuovo As Double)
                m_valore = valoreNuovo
            End Sub

            Public ReadOnly Property ValoreNuovo As Double
                Get
                    Return m_valore
                End Get
            End Property

            ''' <summary>True (the default) accepts the value; False refuses it.</summary>
            Public Property ConsentiModifica As Boolean = True
        End Class

        Public Event ISNumTextChanging(sender As Object, e As ISNumTextChangingEventArgs)
        Public Event ISNumTextChanged(sender As Object, e As EventArgs)

        Private ReadOnly m_testo As TextBox
        Private ReadOnly m_unita As Label
        Private ReadOnly m_lampo As Timer
        Private m_suggerimento As ToolTip

        Private m_valore As Double
        Private m_grandezza As UMisGrandezza = UMisGrandezza.Nessuna
        Private m_indice As Integer
        Private m_opzioni As UMis.OpzTestoNumero = UMis.OpzTestoNumero.Predefinite()
        Private m_segnala As NumTipoSegnalazione = NumTipoSegnalazione.solori
        Private m_scriveCodice As Boolean
        Private m_modificato As Boolean

        Public Sub New()
            m_testo = New TextBox With {.Dock = DockStyle.Fill, .TextAlign = HorizontalAlignment.Right}
            m_unita = New Label With {.Dock = DockStyle.Right, .AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft,
                                      .Visible = False}
            m_lampo = New Timer With {.Interval = 700}
            Controls.Add(m_testo)
            Controls.Add(m_unita)
            AddHandler m_testo.TextChanged, AddressOf Testo_TextChanged
            AddHandler m_testo.KeyPress, AddressOf Testo_KeyPress
            AddHandler m_testo.Leave, AddressOf Testo_Leave
            AddHandler m_lampo.Tick, AddressOf Lampo_Tick
            Size = New Size(60, 20)
            Mostra()
        End Sub

        ''' <summary>The value in internal units. Setting it shows it and raises no event.</summary>
        Public Property NumValore As Double
            Get
                Return m_valore
            End Get
            Set(value As Double)
                m_valore = value
                Mostra()
            End Set
        End Property

        Public Property NumGrandezza As UMisGrandezza
            Get
                Return m_grandezza
            End Get
            Set(value As UMisGrandezza)
                m_grandezza = If(value, UMisGrandezza.Nessuna)
                Mostra()
            End Set
        End Property

        ''' <summary>The index of the shown unit in the quantity's list; out of the list means the first unit.</summary>
        Public Property NumIndiceUnita As Integer
            Get
                Return m_indice
            End Get
            Set(value As Integer)
                m_indice = value
                Mostra()
            End Set
        End Property

        ''' <summary>The text options; never Nothing (callers change its rounding in place).</summary>
        Public Property NumOpzioni As UMis.OpzTestoNumero
            Get
                Return m_opzioni
            End Get
            Set(value As UMis.OpzTestoNumero)
                m_opzioni = If(value, UMis.OpzTestoNumero.Predefinite())
                Mostra()
            End Set
        End Property

        Public Property NumSegnala As NumTipoSegnalazione
            Get
                Return m_segnala
            End Get
            Set(value As NumTipoSegnalazione)
                m_segnala = value
            End Set
        End Property

        ''' <summary>Writes the value in the shown unit (the rounding of the options applies) and the unit symbol.</summary>
        Private Sub Mostra()
            m_scriveCodice = True
            m_testo.Text = m_opzioni.Testo(m_grandezza.DaInterno(m_valore, m_indice))
            m_scriveCodice = False
            m_modificato = False
            Dim simbolo As String = m_grandezza.Simbolo(m_indice)
            m_unita.Text = simbolo
            m_unita.Visible = simbolo.Length > 0
            If simbolo.Length > 0 Then m_unita.Width = TextRenderer.MeasureText(simbolo, Font).Width + 2
        End Sub

        ''' <summary>Takes the user's text: parse, ask the handlers, then store or restore.</summary>
        Private Sub Conferma()
            If Not m_modificato Then Return
            m_modificato = False
            Dim nuovo As Double
            Dim accettato As Boolean = m_grandezza.LeggiInterno(m_testo.Text, m_indice, nuovo)
            If accettato Then
                Dim e As New ISNumTextChangingEventArgs(nuovo)
                RaiseEvent ISNumTextChanging(Me, e)
                accettato = e.ConsentiModifica
            End If
            If accettato Then
                m_valore = nuovo
            Else
                Segnala()
            End If
            Mostra()
            If accettato Then RaiseEvent ISNumTextChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Colours the box for a moment; with Aggiungi also says so in a tooltip.</summary>
        Private Sub Segnala()
            m_testo.BackColor = Color.LightSalmon
            m_lampo.Stop()
            m_lampo.Start()
            If m_segnala = NumTipoSegnalazione.Aggiungi AndAlso m_testo.IsHandleCreated AndAlso m_testo.Visible Then
                If m_suggerimento Is Nothing Then m_suggerimento = New ToolTip()
                m_suggerimento.Show("Valore non accettato", m_testo, 0, m_testo.Height, 1500)
            End If
        End Sub

        Private Sub Lampo_Tick(sender As Object, e As EventArgs)
            m_lampo.Stop()
            m_testo.BackColor = SystemColors.Window
        End Sub

        Private Sub Testo_TextChanged(sender As Object, e As EventArgs)
            If Not m_scriveCodice Then m_modificato = True
        End Sub

        Private Sub Testo_KeyPress(sender As Object, e As KeyPressEventArgs)
            ' Only characters that can be part of a number reach the box.
            If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
            If "+-.,eE".IndexOf(e.KeyChar) >= 0 Then Return
            e.Handled = True
        End Sub

        Private Sub Testo_Leave(sender As Object, e As EventArgs)
            Conferma()
        End Sub

        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            If keyData = Keys.Enter Then
                Conferma()
                Return True
            End If
            If keyData = Keys.Escape AndAlso m_modificato Then
                Mostra()
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Mostra()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                m_lampo.Dispose()
                If m_suggerimento IsNot Nothing Then m_suggerimento.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
