' Stand-in replacement for Infragistics.Win.UltraWinToolbars: a ribbon drawn as a tab caption over a ToolStrip of large buttons.
Imports Infragistics.Shared

Namespace Win.UltraWinToolbars
    Public Enum RibbonToolSize
        [Default]
        Large
    End Enum
    Public Enum DockedPosition
        Left
        Right
        Top
        Bottom
    End Enum
    Public Enum ToolbarStyle
        [Default]
        Office2007
        Office2010
    End Enum

    Public Class AppearanceHolder
        Public Property Appearance As Appearance
    End Class

    ''' <summary>What all instances of a tool share: the caption and image live on the root tool in the manager's Tools.</summary>
    Public Class SharedProps
        Public Property Caption As String = ""
        Public ReadOnly Property AppearancesLarge As New AppearanceHolder
    End Class

    ''' <summary>
    ''' IsFirstInGroup and both ribbon sizes are never read in this stub: every tool becomes the
    ''' same large button, whereas Infragistics lays tools out by them.
    ''' </summary>
    Public Class InstanceProps
        Public Property IsFirstInGroup As Boolean
        Public Property PreferredSizeOnRibbon As RibbonToolSize
        Public Property MinimumSizeOnRibbon As RibbonToolSize
    End Class

    Public MustInherit Class ToolBase
        Inherits KeyedSubObjectBase
        Protected Sub New(key As String)
            Me.Key = key
        End Sub
        Public ReadOnly Property SharedPropsInternal As New SharedProps
        Public ReadOnly Property InstanceProps As New InstanceProps
    End Class

    Public Class ButtonTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
    End Class

    Public Class RibbonGroup
        Inherits KeyedSubObjectBase
        Public Sub New(key As String)
            Me.Key = key
        End Sub
        Public Property Caption As String = ""
        Public ReadOnly Property Tools As New KeyedList(Of ToolBase)
    End Class

    Public Class RibbonTab
        Inherits KeyedSubObjectBase
        Public Sub New(key As String)
            Me.Key = key
        End Sub
        Public Property Caption As String = ""
        Public Property MergeOrder As Integer
        Public ReadOnly Property Groups As New KeyedList(Of RibbonGroup)
    End Class

    Public Class RibbonGroupSettings
        Public Property CaptionAppearance As Appearance
    End Class

    Public Class Ribbon
        ''' <summary>
        ''' ApplicationMenuButtonImage, GroupBorderStyle and the group caption appearance are stored
        ''' but never drawn in this stub, whereas Infragistics draws them on the ribbon.
        ''' </summary>
        Public Property ApplicationMenuButtonImage As Image
        Public Property GroupBorderStyle As UIElementBorderStyle
        Public ReadOnly Property GroupSettings As New RibbonGroupSettings
        Public ReadOnly Property NonInheritedRibbonTabs As New KeyedList(Of RibbonTab)
        Public Property Visible As Boolean
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public Sub New(tool As ToolBase)
            Me.Tool = tool
        End Sub
        Public ReadOnly Property Tool As ToolBase
    End Class

    ''' <summary>Holds the tools and the ribbon; its Top dock area shows the ribbon and a click raises ToolClick with the root tool.</summary>
    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly m_areas As New List(Of UltraToolbarsDockArea)

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public Event ToolClick(sender As Object, e As ToolClickEventArgs)

        ''' <summary>
        ''' Style, ShowFullMenusDelay, ShowMenuShadows and the other settings here are stored but
        ''' never read in this stub, unlike Infragistics, where they change how toolbars and menus
        ''' look and behave.
        ''' </summary>
        Public Property DesignerFlags As Integer
        Public Property DockWithinContainer As Control
        Public Property DockWithinContainerBaseType As Type
        Public Property Office2007UICompatibility As Boolean
        Public Property ShowFullMenusDelay As Integer
        Public Property ShowMenuShadows As DefaultableBoolean
        Public Property Style As ToolbarStyle
        Public ReadOnly Property Ribbon As New Ribbon
        Public ReadOnly Property Tools As New KeyedList(Of ToolBase)

        ''' <summary>An instance tool in a group takes its caption and image from the root tool of the same key.</summary>
        Friend Function RootOf(instance As ToolBase) As ToolBase
            Return If(KeyedSubObjectBase.FindByKey(Tools, instance.Key), instance)
        End Function

        Friend Sub Register(area As UltraToolbarsDockArea)
            If Not m_areas.Contains(area) Then m_areas.Add(area)
            area.Rebuild()
        End Sub

        Friend Sub OnToolClick(tool As ToolBase)
            RaiseEvent ToolClick(Me, New ToolClickEventArgs(tool))
        End Sub

        ''' <summary>
        ''' BeginInit is empty in this stub.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            For Each a In m_areas
                a.Rebuild()
            Next
        End Sub
    End Class

    ''' <summary>The area at one edge of the form; only the Top area is shown, with the ribbon's tabs, groups and buttons.</summary>
    Public Class UltraToolbarsDockArea
        Inherits Panel

        Private m_manager As UltraToolbarsManager
        Private m_position As DockedPosition
        Private ReadOnly m_caption As New Label With {.Dock = DockStyle.Top, .Height = 22, .Padding = New Padding(6, 4, 0, 0), .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
        Private ReadOnly m_strip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden, .ImageScalingSize = New Size(32, 32)}

        Public Sub New()
            Controls.Add(m_strip)
            Controls.Add(m_caption)
        End Sub

        Public Property InitialResizeAreaExtent As Integer

        Public Property DockedPosition As DockedPosition
            Get
                Return m_position
            End Get
            Set(value As DockedPosition)
                m_position = value
                ' Only the top area holds the ribbon; the others stay empty as in the original.
                Visible = (value = DockedPosition.Top)
                If Visible Then Dock = DockStyle.Top
            End Set
        End Property

        Public Property ToolbarsManager As UltraToolbarsManager
            Get
                Return m_manager
            End Get
            Set(value As UltraToolbarsManager)
                m_manager = value
                value?.Register(Me)
            End Set
        End Property

        Friend Sub Rebuild()
            m_strip.Items.Clear()
            If m_manager Is Nothing OrElse Not m_manager.Ribbon.Visible Then Return
            Dim captions As New List(Of String)
            ' All tabs' groups go into one strip, and the tab captions are joined into a single
            ' label, whereas an Infragistics ribbon shows only the selected tab's groups, each
            ' under its own group caption.
            For Each ribbonTab In m_manager.Ribbon.NonInheritedRibbonTabs
                captions.Add(ribbonTab.Caption)
                For Each group In ribbonTab.Groups
                    If m_strip.Items.Count > 0 Then m_strip.Items.Add(New ToolStripSeparator)
                    For Each instance In group.Tools
                        Dim root = m_manager.RootOf(instance)
                        Dim button As New ToolStripButton(root.SharedPropsInternal.Caption) With {
                            .Image = TryCast(root.SharedPropsInternal.AppearancesLarge.Appearance?.Image, Image),
                            .ImageScaling = ToolStripItemImageScaling.SizeToFit,
                            .TextImageRelation = TextImageRelation.ImageAboveText,
                            .Padding = New Padding(6, 2, 6, 2)}
                        AddHandler button.Click, Sub() m_manager.OnToolClick(root)
                        m_strip.Items.Add(button)
                    Next
                Next
            Next
            m_caption.Text = String.Join("   ", captions)
            Height = FitHeight
        End Sub

        Private ReadOnly Property FitHeight As Integer
            Get
                Return m_caption.Height + m_strip.PreferredSize.Height + 6
            End Get
        End Property

        ''' <summary>The top area is as high as its ribbon, whatever height the designer gave it.</summary>
        Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
            If m_position = DockedPosition.Top AndAlso m_manager IsNot Nothing Then height = FitHeight
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub
    End Class
End Namespace
