' Replacement for the maker's OmniaIS library (not available): the program descriptor and the XNA test, written from
' their callers in src/. Its licence check is a plain stand-in that always refuses: no protection key exists here.

Namespace OmniaIS

    ''' <summary>Holds the protection levels that the program descriptor receives.</summary>
    Public Class Est
        Public Enum LivelloProtezione
            LivelloSviluppo
        End Enum
    End Class

    ''' <summary>
    ''' The program descriptor: title, tag, file extension, folders, language, command line, and the licence check
    ''' made at start-up.
    ''' </summary>
    Partial Public Class EstDatiProgramma


        Public Sub New(ByVal nome As String, ByVal protezione As Est.LivelloProtezione, ByVal titolo As String,
                       ByVal sigla As String, ByVal estensione As String, ByVal sottotitolo As String,
                       ByVal versione As String, ByVal moduli As OmniaIS03.Chiave.IndiceModulo(), ByVal codice As String)
            TitoloProg = titolo
            Estensione = estensione
            Release = versione
            CodiceLingua = "it"
            NomeFile = String.Empty
            DirProgra = Path.GetDirectoryName(Assembly.GetEntryAssembly()?.Location)
            If String.IsNullOrEmpty(DirProgra) Then DirProgra = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
            DirLavoro = Path.Combine(Path.GetTempPath(), sigla & "_" & versione)
            Directory.CreateDirectory(DirLavoro)
            Dim argomenti As String() = Environment.GetCommandLineArgs()
            DatiCmd = String.Join(" ", argomenti, 1, Math.Max(0, argomenti.Length - 1))
        End Sub

        Public ReadOnly Property TitoloProg As String
        Public ReadOnly Property Estensione As String
        Public ReadOnly Property Release As String
        Public Property CodiceLingua As String
        Public Property NomeFile As String
        ''' <summary>The folder of the program.</summary>
        Public ReadOnly Property DirProgra As String
        ''' <summary>The working folder for temporary files.</summary>
        Public ReadOnly Property DirLavoro As String
        ''' <summary>The command line data after the program name.</summary>
        Public Property DatiCmd As String

        ''' <summary>True while no protection key enables the full program.</summary>
        Public ReadOnly Property DemoAttiva As Boolean = True

        ''' <summary>
        ''' The licence check made at start-up: it looks for the protection key of the program's modules. No key can be
        ''' had here, so it tells the user and refuses, whatever the protection level.
        ''' </summary>
        Public ReadOnly Property AvvioProgramma As Boolean
            Get
                If Not ChiavePresente() Then
                    MessageBox.Show("Chiave di protezione non trovata: il programma non può essere avviato.", TitoloProg,
                                    MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Return False
                End If
                Return True
            End Get
        End Property

        Private Function ChiavePresente() As Boolean
            ' No protection key device or key service exists for this replacement: the key is never found.
            Return False
        End Function

    End Class

    ''' <summary>Checks whether the XNA 4 framework that the 3D views need can be loaded.</summary>
    Public Class EstXna
        Public Shared Function TestXnaV4() As Boolean
            Try
                Assembly.Load("Microsoft.Xna.Framework, Version=4.0.0.0, Culture=neutral, PublicKeyToken=842cf8be1de50553")
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

End Namespace
