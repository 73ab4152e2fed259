''' <summary>
''' Reads name/text string pairs for one culture from an XML file into a dictionary the caller
''' supplies. It returns False when any load, lookup or add step throws.
''' </summary>
Public Class XMLLenguageLoader

    Public Function GetLenguage(ByVal aFile As String, ByVal aCultureInfo As String, ByRef aDictionary As Dictionary(Of String, String)) As Boolean
        Dim myDocument As System.Xml.XmlDocument
        Dim myNode As System.Xml.XmlNode
        Dim myNodeList As System.Xml.XmlNodeList

        Try
            myDocument = New System.Xml.XmlDocument
            ' With no resolver, the document does not fetch external DTDs or entities that the
            ' file refers to.
            myDocument.XmlResolver = Nothing
            myDocument.Load(aFile)

            ' Selects value elements under /lenguages/<culture>; if none match, the dictionary is
            ' left unchanged and the method returns True.
            myNodeList = myDocument.SelectNodes("/lenguages/" & aCultureInfo & "/value")
            For Each myNode In myNodeList
                Dim newLenguageString As Object = LoadObject(myNode)
                If Not IsNothing(newLenguageString) Then
                    ' Add throws on a duplicate name, which ends in the Catch and returns False;
                    ' pairs added before that point stay in the dictionary.
                    aDictionary.Add(newLenguageString.key, newLenguageString.value)
                End If
            Next

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    Private Function LoadObject(ByRef node As System.Xml.XmlNode)
        Dim myNewLenguageString As New DictionaryEntry
        myNewLenguageString = Nothing

        With myNewLenguageString
            ' A missing name or text attribute throws here, which aborts the whole load through
            ' the Catch in GetLenguage.
            .Key = node.Attributes.GetNamedItem("name").Value
            .Value = node.Attributes.GetNamedItem("text").Value
        End With

        Return myNewLenguageString

    End Function

End Class
