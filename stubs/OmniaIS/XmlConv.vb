' Replacement for the maker's OmniaIS library (not available): reading an object from an XML file (XmlConv), written from its caller in src/.

Namespace OmniaIS

    Public NotInheritable Class XmlConv

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Reads the XML file written by XmlSerializer for type T and puts the object read into obj.
        ''' Errors (missing file, bad XML) are thrown to the caller.
        ''' </summary>
        Public Shared Sub XmlFileApriOggetto(Of T)(ByVal file As String, ByRef obj As T)
            Dim ser As New XmlSerializer(GetType(T))
            Using fs As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read)
                obj = DirectCast(ser.Deserialize(fs), T)
            End Using
        End Sub

    End Class

End Namespace
