' Replacement for the maker's OmniaIS library (not available): the project file writer and reader (AppSalvaFile, AppApriFile), written from their callers in src/.

Namespace OmniaIS

    ''' <summary>
    ''' Writes a project file: a UTF-8 text file with a header line and then one record per line,
    ''' "name TAB indices TAB value", every value in the invariant culture. Doubles round-trip
    ''' exactly, enums are written as their number, dates in ISO round-trip form. Names and values
    ''' are escaped so that any text, with tabs or new lines, reads back unchanged.
    ''' </summary>
    Public NotInheritable Class AppSalvaFile

        ''' <summary>First field of the header line; it marks a file written here.</summary>
        Friend Const Formato As String = "#AppFile 1"

        Private Shared s_scrittore As StreamWriter

        Private Sub New()
        End Sub

        ''' <summary>Creates the file (replacing it) and writes the header with the program tag and release.</summary>
        Public Shared Sub IniziaSalvataggio(ByVal nomeFile As String, ByVal programma As String, ByVal release As String)
            ' A save broken off by an error leaves its writer open; close it before starting anew.
            TerminaSalvataggio()
            s_scrittore = New StreamWriter(nomeFile, False, New UTF8Encoding(False))
            s_scrittore.WriteLine(Formato & vbTab & Escape(programma) & vbTab & Escape(release))
        End Sub

        ''' <summary>Writes a record with no index.</summary>
        Public Shared Sub SalvaValore(ByVal nome As String, ByVal valore As Object)
            s_scrittore.WriteLine(Escape(nome) & vbTab & vbTab & Escape(Testo(valore)))
        End Sub

        ''' <summary>Writes a record with one index (an element of an array).</summary>
        Public Shared Sub SalvaValore(ByVal nome As String, ByVal valore As Object, ByVal indice As Integer)
            s_scrittore.WriteLine(Escape(nome) & vbTab & indice.ToString(CultureInfo.InvariantCulture) & vbTab & Escape(Testo(valore)))
        End Sub

        ''' <summary>Closes the file.</summary>
        Public Shared Sub TerminaSalvataggio()
            If s_scrittore IsNot Nothing Then
                s_scrittore.Dispose()
                s_scrittore = Nothing
            End If
        End Sub

        ''' <summary>The value as invariant text: enums as their number, doubles exact, dates in ISO form.</summary>
        Private Shared Function Testo(ByVal valore As Object) As String
            Dim ci As CultureInfo = CultureInfo.InvariantCulture
            If valore Is Nothing Then
                Return String.Empty
            ElseIf TypeOf valore Is [Enum] Then
                Return Convert.ToInt64(valore, ci).ToString(ci)
            ElseIf TypeOf valore Is Double Then
                Dim d As Double = CDbl(valore)
                ' "R" is the short form, but on .NET Framework it does not always round-trip; G17 always does.
                Dim s As String = d.ToString("R", ci)
                If Double.Parse(s, NumberStyles.Float, ci).Equals(d) Then
                    Return s
                End If
                Return d.ToString("G17", ci)
            ElseIf TypeOf valore Is Date Then
                Return CDate(valore).ToString("o", ci)
            Else
                Return Convert.ToString(valore, ci)
            End If
        End Function

        ''' <summary>Escapes backslash, tab, carriage return and line feed.</summary>
        Friend Shared Function Escape(ByVal s As String) As String
            If s Is Nothing Then
                Return String.Empty
            End If
            Dim sb As New StringBuilder(s.Length)
            For Each c As Char In s
                Select Case c
                    Case "\"c
                        sb.Append("\\")
                    Case ControlChars.Tab
                        sb.Append("\t")
                    Case ControlChars.Cr
                        sb.Append("\r")
                    Case ControlChars.Lf
                        sb.Append("\n")
                    Case Else
                        sb.Append(c)
                End Select
            Next
            Return sb.ToString()
        End Function

    End Class

    ''' <summary>
    ''' Reads back, record by record, a project file written by AppSalvaFile.
    ''' </summary>
    Public NotInheritable Class AppApriFile

        Private Shared s_lettore As StreamReader

        Private Sub New()
        End Sub

        ''' <summary>What the header of the file holds.</summary>
        Public Class InfoProgramma

            Public Property Programma As String = String.Empty
            Public Property Release As String = String.Empty

        End Class

        ''' <summary>One record: its name, indices and value, with the value's typed readings.</summary>
        Public Class InfoDato

            Private m_nome As String = String.Empty
            Private m_valore As String = String.Empty
            Private m_indici As Integer() = New Integer() {}

            Friend Sub Imposta(ByVal nome As String, ByVal indici As Integer(), ByVal valore As String)
                m_nome = nome
                m_indici = indici
                m_valore = valore
            End Sub

            Public ReadOnly Property Nome As String
                Get
                    Return m_nome
                End Get
            End Property

            ''' <summary>The value as it was written (strings come back as they were).</summary>
            Public ReadOnly Property Valore As String
                Get
                    Return m_valore
                End Get
            End Property

            Public ReadOnly Property Indice(ByVal k As Integer) As Integer
                Get
                    Return m_indici(k)
                End Get
            End Property

            ''' <summary>The value as an Integer; enums and ARGB colours are stored this way.</summary>
            Public ReadOnly Property ValoreInteger As Integer
                Get
                    Return Integer.Parse(m_valore, NumberStyles.Integer, CultureInfo.InvariantCulture)
                End Get
            End Property

            Public ReadOnly Property ValoreDouble As Double
                Get
                    Return Double.Parse(m_valore, NumberStyles.Float, CultureInfo.InvariantCulture)
                End Get
            End Property

            Public ReadOnly Property ValoreBoolean As Boolean
                Get
                    Return Boolean.Parse(m_valore)
                End Get
            End Property

            Public ReadOnly Property ValoreDate As Date
                Get
                    Return Date.Parse(m_valore, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                End Get
            End Property

        End Class

        ''' <summary>Opens the file and reads its header into info; fails if the file is not a project file.</summary>
        Public Shared Sub IniziaLettura(ByVal nomeFile As String, ByVal info As InfoProgramma)
            TerminaLettura()
            s_lettore = New StreamReader(nomeFile, New UTF8Encoding(False), True)
            Dim testata As String = s_lettore.ReadLine()
            Dim campi As String() = If(testata, String.Empty).Split(ControlChars.Tab)
            If campi.Length < 3 OrElse campi(0) <> AppSalvaFile.Formato Then
                TerminaLettura()
                Throw New InvalidDataException("Il file " & nomeFile & " non è un file di dati del programma.")
            End If
            info.Programma = Unescape(campi(1))
            info.Release = Unescape(campi(2))
        End Sub

        ''' <summary>Fills dato with the next record; False at the end of the file.</summary>
        Public Shared Function LeggiValore(ByVal dato As InfoDato) As Boolean
            Dim riga As String = s_lettore.ReadLine()
            Do While riga IsNot Nothing AndAlso riga.Length = 0
                riga = s_lettore.ReadLine()
            Loop
            If riga Is Nothing Then
                Return False
            End If
            Dim campi As String() = riga.Split(ControlChars.Tab)
            If campi.Length <> 3 Then
                Throw New InvalidDataException("Riga non valida nel file: " & riga)
            End If
            Dim indici As Integer()
            If campi(1).Length = 0 Then
                indici = New Integer() {}
            Else
                Dim parti As String() = campi(1).Split(","c)
                ReDim indici(parti.Length - 1)
                For k As Integer = 0 To parti.Length - 1
                    indici(k) = Integer.Parse(parti(k), NumberStyles.Integer, CultureInfo.InvariantCulture)
                Next
            End If
            dato.Imposta(Unescape(campi(0)), indici, Unescape(campi(2)))
            Return True
        End Function

        ''' <summary>Closes the file.</summary>
        Public Shared Sub TerminaLettura()
            If s_lettore IsNot Nothing Then
                s_lettore.Dispose()
                s_lettore = Nothing
            End If
        End Sub

        ''' <summary>Undoes AppSalvaFile.Escape.</summary>
        Private Shared Function Unescape(ByVal s As String) As String
            Dim sb As New StringBuilder(s.Length)
            Dim i As Integer = 0
            Do While i < s.Length
                Dim c As Char = s(i)
                If c = "\"c AndAlso i + 1 < s.Length Then
                    i += 1
                    Select Case s(i)
                        Case "t"c
                            sb.Append(ControlChars.Tab)
                        Case "r"c
                            sb.Append(ControlChars.Cr)
                        Case "n"c
                            sb.Append(ControlChars.Lf)
                        Case Else
                            sb.Append(s(i))
                    End Select
                Else
                    sb.Append(c)
                End If
                i += 1
            Loop
            Return sb.ToString()
        End Function

    End Class

End Namespace
