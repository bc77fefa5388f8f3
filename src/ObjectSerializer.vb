Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Serializes and deserializes an object into and from XML documents.
''' </summary>
''' <remarks>
''' To specify how elements serialize to XML, mark the class, constructors, methods, properties, 
''' fields, and enumeration identifiers with the System.Xml.Serialization.XmlElementAttribute, 
''' XmlInclude, XmlArrayItemAttribute, and other classes in the System.Xml.Serialization namespace 
''' to override default XML serialization.
''' </remarks>
Public NotInheritable Class ObjectSerializer
    ''' <summary>
    ''' Private constructor, because only the shared members are meant to be used.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Serializes the specified object and returns the XML document.
    ''' </summary>
    ''' <param name="objectToSerialize">The object to serialize.</param>
    ''' <returns>XML representation of the object.</returns>
    Public Shared Function Serialize(ByVal objectToSerialize As Object) As String
        ' Returns Nothing instead of throwing when serialization fails, including for a
        ' Nothing argument, whose GetType call fails inside the Try.
        Dim xml As String = String.Empty
        Try
            Dim stringWriter As New StringWriter
            Dim serializer As New XmlSerializer(objectToSerialize.GetType)
            serializer.Serialize(stringWriter, objectToSerialize)
            xml = stringWriter.ToString
            serializer = Nothing
            stringWriter.Close()
            stringWriter.Dispose()
        Catch ex As Exception
            xml = Nothing
        End Try
        Return xml
    End Function

    ''' <summary>
    ''' Deserialize the XML document to the object
    ''' </summary>
    ''' <param name="xml">The XML representation of the object.</param>
    Public Shared Function Deserialize(Of T As New)(ByVal xml As String) As T
        ' Null or empty xml returns a new T with its defaults. Malformed XML or an unexpected
        ' root returns Nothing, so callers get one of two different results for unusable
        ' input.
        Dim deserializedObject As New T
        Try
            If Not String.IsNullOrEmpty(xml) Then
                Dim stringReader As New StringReader(xml)
                Dim deserializer As New XmlSerializer(GetType(T))
                ' XmlSerializer throws InvalidOperationException on bad XML, and the Catch
                ' below turns that into Nothing.
                deserializedObject = CType(deserializer.Deserialize(stringReader), T)
                deserializer = Nothing
                stringReader.Close()
                stringReader.Dispose()
            End If
        Catch ex As Exception
            deserializedObject = Nothing
        End Try

        Return deserializedObject
    End Function
End Class
