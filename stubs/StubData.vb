' Stand-in data access: reads the seed data (StubData.xml, an embedded resource) of the in-memory
' stand-in services.
Imports System.Xml

Namespace TALMEBEX

    Friend Module StubData

        ''' <summary>A fresh copy of the seed data.</summary>
        Friend Function Load() As XDocument
            Using stream As IO.Stream = GetType(StubData).Assembly.GetManifestResourceStream("StubData.xml")
                Return XDocument.Load(stream)
            End Using
        End Function

        ''' <summary>Nothing for an absent attribute, else its Boolean value.</summary>
        Friend Function NullableBoolean(ByVal value As String) As Boolean?
            If value Is Nothing Then Return Nothing
            Return XmlConvert.ToBoolean(value)
        End Function

        ''' <summary>An ISO date ("...Z") as a UTC Date.</summary>
        Friend Function UtcDate(ByVal value As String) As Date
            Return XmlConvert.ToDateTime(value, XmlDateTimeSerializationMode.Utc)
        End Function

    End Module

End Namespace
