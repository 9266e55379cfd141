' Replacement for the maker's OmniaIS03 library (not available): the protection-key module index and a command-line helper, written from their callers in src/.

Namespace OmniaIS03

    Public NotInheritable Class Chiave

        Private Sub New()
        End Sub

        ''' <summary>The licensed modules a program asks of the protection key.</summary>
        Public Enum IndiceModulo
            Tecnica
        End Enum

    End Class

    Public NotInheritable Class FunzioniBanali

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Looks in a command-line-like text (tokens separated by blanks, double quotes keep blanks
        ''' inside a token and are dropped) for a token "chiave sep value", the key compared without
        ''' case. On success it puts the value in valore and answers True; else False and valore
        ''' is left as it was.
        ''' </summary>
        Public Shared Function EstraiStringaDaTesto(ByVal testo As String, ByVal chiave As String, ByRef valore As String, ByVal sep As String) As Boolean
            Dim prefisso As String = chiave & sep
            For Each t As String In Parole(testo)
                If t.StartsWith(prefisso, StringComparison.OrdinalIgnoreCase) Then
                    valore = t.Substring(prefisso.Length)
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>Splits a text into tokens at blanks outside double quotes, dropping the quotes.</summary>
        Private Shared Function Parole(ByVal testo As String) As List(Of String)
            Dim l As New List(Of String)
            If String.IsNullOrEmpty(testo) Then
                Return l
            End If
            Dim sb As New StringBuilder
            Dim inVirgolette As Boolean = False
            Dim inParola As Boolean = False
            For Each c As Char In testo
                If c = """"c Then
                    inVirgolette = Not inVirgolette
                    inParola = True
                ElseIf Char.IsWhiteSpace(c) AndAlso Not inVirgolette Then
                    If inParola Then
                        l.Add(sb.ToString())
                        sb.Clear()
                        inParola = False
                    End If
                Else
                    sb.Append(c)
                    inParola = True
                End If
            Next
            If inParola Then
                l.Add(sb.ToString())
            End If
            Return l
        End Function

    End Class

End Namespace
