' Stand-in for ADOX.Catalog (the ADOX COM library, which can't be had here). Create makes the file
' that the connection string's Data Source names; closing the active connection writes the tables,
' columns and keys appended to the catalog into that file as XML.

Imports System.Xml

Public Class Catalog
    Private m_sFileName As String
    Private ReadOnly m_Tables As New Tables

    Public ReadOnly Property Tables() As Tables
        Get
            Return m_Tables
        End Get
    End Property

    Public ReadOnly Property ActiveConnection() As Connection
        Get
            Return New Connection(Me)
        End Get
    End Property

    ''' <summary>
    ''' Creates the database file named by Data Source; an existing file is an error, as in ADOX.
    ''' </summary>
    Public Function Create(ByVal ConnectString As String) As Object
        For Each part As String In ConnectString.Split(";"c)
            Dim kv() As String = part.Split(New Char() {"="c}, 2)
            If kv.Length = 2 AndAlso kv(0).Trim.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                m_sFileName = kv(1).Trim
            End If
        Next
        If String.IsNullOrEmpty(m_sFileName) Then Throw New ArgumentException("No Data Source in the connection string.")
        If IO.File.Exists(m_sFileName) Then Throw New IO.IOException("Database already exists.")
        Save()
        Return ActiveConnection
    End Function

    Friend Sub Save()
        Dim settings As New XmlWriterSettings With {.Indent = True}
        Using w As XmlWriter = XmlWriter.Create(m_sFileName, settings)
            w.WriteStartElement("Catalog")
            For Each t As Table In m_Tables
                w.WriteStartElement("Table")
                w.WriteAttributeString("Name", t.Name)
                For Each c As Column In t.Columns
                    w.WriteStartElement("Column")
                    w.WriteAttributeString("Name", c.Name)
                    w.WriteAttributeString("Type", c.Type.ToString)
                    w.WriteAttributeString("Attributes", CInt(c.Attributes).ToString)
                    w.WriteAttributeString("DefinedSize", c.DefinedSize.ToString)
                    w.WriteAttributeString("Precision", c.Precision.ToString)
                    w.WriteAttributeString("NumericScale", c.NumericScale.ToString)
                    w.WriteEndElement()
                Next
                For Each ix As Index In t.Indexes
                    w.WriteStartElement("Index")
                    w.WriteAttributeString("Name", ix.Name)
                    w.WriteAttributeString("PrimaryKey", ix.PrimaryKey.ToString)
                    For Each c As Column In ix.Columns
                        w.WriteElementString("Column", c.Name)
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End Using
    End Sub
End Class

''' <summary>
''' Stand-in for the ADO connection a catalog holds; closing it writes the catalog to its file.
''' </summary>
Public Class Connection
    Private ReadOnly m_Catalog As Catalog

    Friend Sub New(ByVal _Catalog As Catalog)
        m_Catalog = _Catalog
    End Sub

    Public Sub Close()
        m_Catalog.Save()
    End Sub
End Class
