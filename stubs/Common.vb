' Stand-in for Visual WebGUI's Gizmox.WebGUI.Common: the event that the browser raises at a control, and the
' resource handle that a PictureBox shows.

Namespace Gizmox.WebGUI.Common.Interfaces

    Public Interface IEvent
        ReadOnly Property Type As String
    End Interface

End Namespace

Namespace Gizmox.WebGUI.Common.Resources

    ''' <summary>
    ''' A resource sent to the browser; here, the bytes that a PictureBox shows.
    ''' </summary>
    Public MustInherit Class ResourceHandle
        Public MustOverride ReadOnly Property Data As Byte()
    End Class

End Namespace
