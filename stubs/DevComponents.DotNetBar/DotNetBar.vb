' Stand-in for DevComponents DotNetBar (a commercial Windows Forms control suite that cannot be had here):
' only the types and members 003_pdas' compiled designers set, on plain Windows Forms controls. The extra
' members hold their values and do nothing else.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Enum eButtonColor
    OrangeWithBackground
End Enum

Public Enum eDotNetBarStyle
    Office2010
    StyleManagerControlled
End Enum

Public Enum eButtonTextAlignment
    Left
End Enum

Public Enum eStyle
    Office2007Silver
End Enum

Public Class ButtonX
    Inherits Button
    Public Property ColorTable As eButtonColor
    Public Property Style As eDotNetBarStyle
    Public Property TextAlignment As eButtonTextAlignment
    Public Property ImageTextSpacing As Integer
End Class

Public Class StyleManager
    Inherits Component
    Public Property ManagerStyle As eStyle
End Class

Namespace Controls
    Public Class TextBoxX
        Inherits TextBox
        Public ReadOnly Property Border As New ElementStyle
    End Class
End Namespace

Public Class ElementStyle
    Public Property [Class] As String = ""
End Class
