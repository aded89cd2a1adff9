Imports System.IO
Imports System.IO.Compression

Namespace Global.System.Web.UI.ViewStateStorage

    ''' <summary>
    ''' Sends the page state GZip compressed and Base64 encoded in a hidden field; nothing is kept on the server.
    ''' </summary>
    Public Class CompressionViewStateProvider
        Inherits ViewStateProvider

        Private Const StateField As String = "__COMPRESSEDVIEWSTATE"

        Public Overrides Function LoadPageState(ByVal page As Page) As Object
            Dim field As String = page.Request.Form(StateField)
            If field Is Nothing Then Return Nothing
            ' Reverses SavePageState: Base64 text back to bytes, then GZip decompression, then
            ' ObjectStateFormatter; a field that is not valid Base64 or GZip data throws here
            ' instead of returning Nothing.
            Using unzip As New GZipStream(New MemoryStream(Convert.FromBase64String(field)), CompressionMode.Decompress)
                Return New ObjectStateFormatter().Deserialize(unzip)
            End Using
        End Function

        Public Overrides Sub SavePageState(ByVal page As Page, ByVal state As Object)
            Dim compressed As New MemoryStream
            ' The GZipStream must be disposed before ToArray is read, because disposing writes its
            ' last compressed block; MemoryStream.ToArray still works after the stream is closed.
            Using zip As New GZipStream(compressed, CompressionMode.Compress)
                Dim formatter As New ObjectStateFormatter
                formatter.Serialize(zip, state)
            End Using
            page.ClientScript.RegisterHiddenField(StateField, Convert.ToBase64String(compressed.ToArray()))
        End Sub

    End Class

End Namespace
