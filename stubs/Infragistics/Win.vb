' Stand-in replacement for Infragistics.Win: appearances, the shared enums and UI elements, on plain WinForms.
Namespace Win
    ''' <summary>
    ''' Imitates Infragistics.Win types on plain WinForms with enums whose first member is Default,
    ''' an Appearance holding plain properties, and a UIElement chain in which GetAncestor climbs
    ''' Parent links, starting at the parent rather than the element itself, and gives Nothing when
    ''' no ancestor is of the requested type.
    ''' </summary>
    Public Enum Alpha
        [Default]
        Opaque
        Transparent
    End Enum
    Public Enum GradientStyle
        [Default]
        None
        Horizontal
        Vertical
    End Enum
    Public Enum GradientAlignment
        [Default]
        Element
    End Enum
    Public Enum TextTrimming
        [Default]
        EllipsisCharacter
    End Enum
    Public Enum HAlign
        [Default]
        Left
        Right
    End Enum
    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum
    Public Enum UIElementBorderStyle
        [Default]
        None
        Inset
        Solid
        Dotted
    End Enum
    Public Enum HeaderStyle
        [Default]
        WindowsXPCommand
        XPThemed
    End Enum

    ''' <summary>Colours and image of an element. Only BackColor (cells, row selectors), TextHAlign and Image are drawn.</summary>
    Public Class Appearance
        Public Property BackColor As Color = Color.Empty
        Public Property BackColor2 As Color = Color.Empty
        Public Property BackColorAlpha As Alpha
        Public Property BackGradientAlignment As GradientAlignment
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property Image As Object
        Public Property TextHAlign As HAlign
        Public Property TextTrimming As TextTrimming

        Public Property TextHAlignAsString As String
            Get
                Return TextHAlign.ToString()
            End Get
            Set(value As String)
                TextHAlign = CType([Enum].Parse(GetType(HAlign), value, True), HAlign)
            End Set
        End Property
    End Class

    ''' <summary>A part of a control under the mouse; elements form a chain through Parent.</summary>
    Public Class UIElement
        Public Sub New(parent As UIElement)
            Me.Parent = parent
        End Sub

        Public ReadOnly Property Parent As UIElement

        Public Function GetAncestor(type As Type) As UIElement
            Dim e = Parent
            While e IsNot Nothing AndAlso Not type.IsInstanceOfType(e)
                e = e.Parent
            End While
            Return e
        End Function
    End Class
End Namespace
