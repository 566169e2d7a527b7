Namespace Global.InovarMais.Core.Web

    ''' <summary>
    ''' The base form of every dialog of the program.
    ''' </summary>
    Public Class FormBase
        Inherits Gizmox.WebGUI.Forms.Form
    End Class

    ''' <summary>
    ''' An image sent to the browser as its bytes, e.g. a PNG for a PictureBox; the content type is the browser's.
    ''' </summary>
    Public Class ImageResourceHandle
        Inherits Gizmox.WebGUI.Common.Resources.ResourceHandle

        Private ReadOnly _data As Byte()

        Public Sub New(data As Byte(), contentType As String)
            _data = data
        End Sub

        Public Overrides ReadOnly Property Data As Byte()
            Get
                Return _data
            End Get
        End Property
    End Class

End Namespace
