' Stand-in for Visual WebGUI's enumerations (Gizmox.WebGUI.Forms), with only the values the dialogs use.
' Each value is the one Windows Forms gives the same name, so the controls of Forms.vb take them as they are.

Namespace Gizmox.WebGUI.Forms

    <Flags>
    Public Enum AnchorStyles
        Top = 1
        Bottom = 2
        Left = 4
        Right = 8
    End Enum

    Public Enum BorderStyle
        FixedSingle = 1
    End Enum

    Public Enum FlatStyle
        Flat = 0
        Standard = 2
    End Enum

    Public Enum FormBorderStyle
        Fixed3D = 2
        FixedDialog = 3
        FixedToolWindow = 5
    End Enum

    Public Enum FormStartPosition
        CenterScreen = 1
        CenterParent = 4
    End Enum

    Public Enum HorizontalAlignment
        Center = 2
    End Enum

    Public Enum PictureBoxSizeMode
        Zoom = 4
    End Enum

    Public Enum DateTimePickerFormat
        Custom = 8
    End Enum

    Public Enum DataGridViewSelectionMode
        FullRowSelect = 1
    End Enum

    Public Enum DataGridViewContentAlignment
        MiddleCenter = 32
    End Enum

    Public Enum DataGridViewAutoSizeColumnMode
        Fill = 16
    End Enum

    Public Enum Keys
        Back = 8
    End Enum

End Namespace
