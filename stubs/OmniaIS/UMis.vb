' Replacement for the maker's OmniaIS library (not available): quantities and units of measure (UMis, UMisGrandezza,
' UMisSistema, UMisConvenzioni), written from their callers in src/.
' Values live in the program's internal units (cm, cm/s, s, kg, J, degrees, daN/cm³); a quantity only converts them
' to and from the unit chosen by its index, for display and input.

Namespace OmniaIS

    ''' <summary>Holds the kinds of quantity and the options used to write a number as text.</summary>
    Public NotInheritable Class UMis

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Physical dimension of a quantity. The numbers matter: the designer writes some of them as raw integers
        ''' (0 = no dimension, 2 = length, 10 = unit weight, 12 = velocity).
        ''' </summary>
        Public Enum Dimensione
            Nessuna = 0
            Adimensionale = 1
            Lunghezza = 2
            LunghezzaPiccola = 3
            Angolo = 4
            Tempo = 5
            Massa = 6
            Energia = 7
            TensioneImmagazzinata = 8
            VolumetricaLunghezza = 9
            PesoSpecifico = 10
            LinearePenetrazione = 11
            Velocità = 12
        End Enum

        ''' <summary>
        ''' How a quantity converts: Standard, Lineare and Spostamento convert by the unit's factor (no unit used here
        ''' has an offset, so a displacement converts like a value); Nessuna_Dimensione and Adimensionale never
        ''' convert and show no unit.
        ''' </summary>
        Public Enum TipoDimensione
            Nessuna_Dimensione = 0
            Adimensionale = 1
            Standard = 2
            Lineare = 3
            Spostamento = 4
        End Enum

        ''' <summary>How a number is written as text: rounding method, decimals and significant digits.</summary>
        Public Class OpzTestoNumero

            ''' <summary>
            ''' Normale keeps the significant digits and drops trailing zeros; Decimali rounds to the decimals and
            ''' drops trailing zeros; DecimaleFisso always writes the decimals.
            ''' </summary>
            Public Enum MetodoArrotondamento
                Normale = 0
                DecimaleFisso = 1
                Decimali = 2
            End Enum

            ''' <summary>Whether a value is flagged when written; only "no warning" is used.</summary>
            Public Enum ModoWarning
                No_Warning = 0
            End Enum

            Private m_metodo As MetodoArrotondamento
            Private ReadOnly m_decimali As Integer
            Private ReadOnly m_cifre As Integer

            ''' <summary>
            ''' Options: rounding method, number of decimals, number of significant digits, a limit (-1 = none; kept,
            ''' no caller gives another) and the warning mode.
            ''' </summary>
            Public Sub New(metodo As MetodoArrotondamento, decimali As Integer, cifre As Integer, limite As Integer, warning As ModoWarning)
                m_metodo = metodo
                m_decimali = Math.Max(0, Math.Min(15, decimali))
                m_cifre = Math.Max(1, Math.Min(15, cifre))
            End Sub

            Public Property Arrotondamento As MetodoArrotondamento
                Get
                    Return m_metodo
                End Get
                Set(value As MetodoArrotondamento)
                    m_metodo = value
                End Set
            End Property

            ''' <summary>The default options of a control: significant digits, 2 decimals, 6 digits.</summary>
            Friend Shared Function Predefinite() As OpzTestoNumero
                Return New OpzTestoNumero(MetodoArrotondamento.Normale, 2, 6, -1, ModoWarning.No_Warning)
            End Function

            ''' <summary>Writes v as text in the current culture by these options.</summary>
            Friend Function Testo(v As Double) As String
                If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then Return v.ToString(CultureInfo.CurrentCulture)
                Dim dec As Integer
                Dim fisso As Boolean = False
                Select Case m_metodo
                    Case MetodoArrotondamento.DecimaleFisso
                        dec = m_decimali
                        fisso = True
                    Case MetodoArrotondamento.Decimali
                        dec = m_decimali
                    Case Else
                        If v = 0 Then
                            dec = 0
                        Else
                            Dim interi As Integer = CInt(Math.Floor(Math.Log10(Math.Abs(v)))) + 1
                            dec = Math.Max(0, Math.Min(15, m_cifre - interi))
                        End If
                End Select
                Dim r As Double = Math.Round(v, dec, MidpointRounding.AwayFromZero)
                If r = 0 Then r = 0 ' no "-0"
                Dim formato As String
                If dec = 0 Then
                    formato = "0"
                ElseIf fisso Then
                    formato = "0." & New String("0"c, dec)
                Else
                    formato = "0." & New String("#"c, dec)
                End If
                Return r.ToString(formato, CultureInfo.CurrentCulture)
            End Function
        End Class

        ''' <summary>
        ''' Reads a number typed by the user: either the comma or the point is the decimal separator, no thousands
        ''' separator, an exponent is allowed. Read as Decimal so that the conversion to internal units is exact.
        ''' </summary>
        Friend Shared Function LeggiNumero(testo As String, ByRef valore As Decimal) As Boolean
            If testo Is Nothing Then Return False
            Dim t As String = testo.Trim().Replace(","c, "."c)
            If t.Length = 0 Then Return False
            Return Decimal.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, valore)
        End Function
    End Class

    ''' <summary>
    ''' A quantity: a dimension with its list of units. Index 0 is the internal unit, except for the unit weight
    ''' whose index 0 is kN/m³ (internal daN/cm³). Lunghezza: 0 cm, 1 m. Velocita: 0 cm/s, 1 km/h, 2 m/s. Tempo: 0 s.
    ''' Massa: 0 kg. AngoloPiano: 0 degrees. Energia: 0 J, 1 kJ. Nessuna: no unit, no conversion, whatever the index;
    ''' an index outside the list means index 0.
    ''' </summary>
    Public Class UMisGrandezza

        Public Shared ReadOnly Nessuna As New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Nessuna_Dimensione, 1.0)
        Public Shared ReadOnly Lunghezza As New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Standard, 1.0)
        Public Shared ReadOnly Velocita As New UMisGrandezza("", UMis.Dimensione.Velocità, UMis.TipoDimensione.Standard, 1.0)
        Public Shared ReadOnly Tempo As New UMisGrandezza("", UMis.Dimensione.Tempo, UMis.TipoDimensione.Standard, 1.0)
        Public Shared ReadOnly Massa As New UMisGrandezza("", UMis.Dimensione.Massa, UMis.TipoDimensione.Standard, 1.0)
        Public Shared ReadOnly AngoloPiano As New UMisGrandezza("", UMis.Dimensione.Angolo, UMis.TipoDimensione.Standard, 1.0)
        Public Shared ReadOnly Energia As New UMisGrandezza("", UMis.Dimensione.Energia, UMis.TipoDimensione.Standard, 1.0)

        ''' <summary>One unit: its symbol and how many internal units one of it is worth.</summary>
        Private Structure Unita
            Public Simbolo As String
            Public Valore As Decimal
            Public Sub New(simbolo As String, valore As Decimal)
                Me.Simbolo = simbolo
                Me.Valore = valore
            End Sub
        End Structure

        Private ReadOnly m_fattore As Decimal
        Private ReadOnly m_unita As Unita()

        ''' <summary>
        ''' A quantity of the given dimension. The factor multiplies every unit's worth (always 1 in the callers).
        ''' </summary>
        Public Sub New(nome As String, dimensione As UMis.Dimensione, tipo As UMis.TipoDimensione, fattore As Double)
            m_fattore = CDec(fattore)
            If tipo = UMis.TipoDimensione.Nessuna_Dimensione OrElse tipo = UMis.TipoDimensione.Adimensionale Then
                m_unita = {New Unita("", 1D)}
                Return
            End If
            Select Case dimensione
                Case UMis.Dimensione.Lunghezza
                    m_unita = {New Unita("cm", 1D), New Unita("m", 100D)}
                Case UMis.Dimensione.Velocità
                    m_unita = {New Unita("cm/s", 1D), New Unita("km/h", 100000D / 3600D), New Unita("m/s", 100D)}
                Case UMis.Dimensione.Tempo
                    m_unita = {New Unita("s", 1D)}
                Case UMis.Dimensione.Massa
                    m_unita = {New Unita("kg", 1D)}
                Case UMis.Dimensione.Angolo
                    m_unita = {New Unita("°", 1D)}
                Case UMis.Dimensione.Energia
                    m_unita = {New Unita("J", 1D), New Unita("kJ", 1000D)}
                Case UMis.Dimensione.PesoSpecifico
                    m_unita = {New Unita("kN/m³", 0.0001D), New Unita("daN/cm³", 1D)}
                Case Else
                    m_unita = {New Unita("", 1D)}
            End Select
        End Sub

        Private Function UnitaDi(indice As Integer) As Unita
            If indice < 0 OrElse indice >= m_unita.Length Then indice = 0
            Return m_unita(indice)
        End Function

        ''' <summary>The symbol of unit number indice ("" when the quantity has no unit).</summary>
        Friend Function Simbolo(indice As Integer) As String
            Return UnitaDi(indice).Simbolo
        End Function

        ''' <summary>A value in internal units expressed in unit number indice.</summary>
        Friend Function DaInterno(valore As Double, indice As Integer) As Double
            Return valore / CDbl(UnitaDi(indice).Valore * m_fattore)
        End Function

        ''' <summary>Reads a number typed in unit number indice (see UMis.LeggiNumero) into valore, in internal units; False
        ''' (valore unchanged) when the text is not a number.</summary>
        Friend Function LeggiInterno(testo As String, indice As Integer, ByRef valore As Double) As Boolean
            Dim letto As Decimal
            If Not UMis.LeggiNumero(testo, letto) Then Return False
            valore = CDbl(letto * UnitaDi(indice).Valore * m_fattore)
            Return True
        End Function
    End Class

    ''' <summary>The unit chosen for each dimension in tables and drawings (index into the dimension's units).</summary>
    Public Class UMisSistema
        Private ReadOnly m_indici As New Dictionary(Of UMis.Dimensione, Integer)

        Public Property IndiceUnita(dimensione As UMis.Dimensione) As Integer
            Get
                Dim i As Integer
                If m_indici.TryGetValue(dimensione, i) Then Return i
                Return 0
            End Get
            Set(value As Integer)
                m_indici(dimensione) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The program's unit conventions (g_dp.UnitaMisura), handed on to the engine's report and drawing options.
    ''' No member of it is used by the callers.
    ''' </summary>
    Public Class UMisConvenzioni
    End Class

End Namespace
