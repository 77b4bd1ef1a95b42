' Stand-in for DevComponents.DotNetBar2, a commercial control library that no registry serves.
' Only the types and members that frmMainUpdate uses, each built on the matching Windows Forms control.
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevComponents.DotNetBar
    Public Enum eButtonColor
        [Default] = 0
    End Enum

    Public Enum eDotNetBarStyle
        [Default] = 0
    End Enum

    Public Enum eCornerType
        [Default] = 0
        Square = 1
    End Enum

    ''' <summary>
    ''' In this stub Class and CornerType are only stored and nothing reads them, whereas in
    ''' DotNetBar an element style changes how its control is painted.
    ''' </summary>
    Public Class ElementStyle
        Public Property [Class] As String
        Public Property CornerType As eCornerType
    End Class

    Public Class ButtonX
        Inherits Button
        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle
        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property
    End Class

    Public Class LabelX
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        ''' <summary>
        ''' In this stub Symbol, SymbolColor and SymbolSize are only stored and no symbol is drawn,
        ''' unlike DotNetBar's LabelX, which draws the symbol on the label.
        ''' </summary>
        Public Property Symbol As String
        Public Property SymbolColor As Color
        Public Property SymbolSize As Single
    End Class

    ''' <summary>A small button inside a TextBoxX; clicking it raises the owner's event.</summary>
    Public Class InputButtonSettings
        Private ReadOnly Btn As New Button With {.Dock = DockStyle.Right, .Width = 22, .Visible = False, .Cursor = Cursors.Default}
        Private _symbol As String = ""
        Private _text As String = ""
        Private _visible As Boolean

        Friend Sub New(owner As Control, click As Action)
            owner.Controls.Add(Btn)
            AddHandler Btn.Click, Sub() click()
        End Sub

        Public Property Symbol As String
            Get
                Return _symbol
            End Get
            Set(value As String)
                _symbol = value
                Btn.Text = If(_text = "", _symbol, _text)
            End Set
        End Property

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                Btn.Text = If(_text = "", _symbol, _text)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Btn.Visible = value
            End Set
        End Property
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Controls
    Public Class CheckBoxX
        Inherits CheckBox
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property CheckValue As Object
        Public Property Style As eDotNetBarStyle
    End Class

    Public Class ProgressBarX
        Inherits ProgressBar
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Shadows Property Style As eDotNetBarStyle
    End Class

    Public Class TextBoxX
        Inherits TextBox
        Public Event ButtonCustomClick As EventHandler
        Public Event ButtonCustom2Click As EventHandler
        Public ReadOnly Property Border As New ElementStyle
        Public Property PreventEnterBeep As Boolean
        Public ReadOnly Property ButtonCustom As InputButtonSettings
        Public ReadOnly Property ButtonCustom2 As InputButtonSettings

        Public Sub New()
            ' Docked right in turn: the one added last stands rightmost.
            ButtonCustom = New InputButtonSettings(Me, Sub() RaiseEvent ButtonCustomClick(Me, EventArgs.Empty))
            ButtonCustom2 = New InputButtonSettings(Me, Sub() RaiseEvent ButtonCustom2Click(Me, EventArgs.Empty))
        End Sub
    End Class
End Namespace
