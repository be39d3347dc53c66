' Stand-in replacement for Infragistics.Win.UltraWinExplorerBar: an Outlook-style navigation pane (items of the selected group on top, group buttons at the bottom).
Imports Infragistics.Shared

Namespace Win.UltraWinExplorerBar
    Public Enum UltraExplorerBarStyle
        [Default]
        OutlookNavigationPane
    End Enum
    Public Enum UltraExplorerBarViewStyle
        [Default]
        OutlookNavigationPane
    End Enum
    Public Enum ItemHotTrackStyle
        [Default]
        HotColorHotText
    End Enum

    Public Class ItemSettings
        Public Property HotTrackStyle As ItemHotTrackStyle
        Public ReadOnly Property AppearancesSmall As New UltraWinToolbars.AppearanceHolder
    End Class

    Public Class UltraExplorerBarItem
        Inherits KeyedSubObjectBase
        Private m_visible As Boolean = True
        Friend Group As UltraExplorerBarGroup

        Public Property Text As String = ""
        Public ReadOnly Property Settings As New ItemSettings

        Public Property Visible As Boolean
            Get
                Return m_visible
            End Get
            Set(value As Boolean)
                m_visible = value
                Group?.Bar?.Rebuild()
            End Set
        End Property
    End Class

    Public Class ItemsCollection
        Inherits KeyedList(Of UltraExplorerBarItem)
        Private ReadOnly m_group As UltraExplorerBarGroup
        Friend Sub New(group As UltraExplorerBarGroup)
            m_group = group
        End Sub
        Public Shadows Sub AddRange(items As IEnumerable(Of UltraExplorerBarItem))
            For Each i In items
                i.Group = m_group
                Add(i)
            Next
            m_group.Bar?.Rebuild()
        End Sub
    End Class

    Public Class UltraExplorerBarGroup
        Inherits KeyedSubObjectBase
        Private m_visible As Boolean = True
        Friend Bar As UltraExplorerBar

        Public Sub New()
            Items = New ItemsCollection(Me)
        End Sub

        Public Property Text As String = ""
        Public ReadOnly Property Items As ItemsCollection

        Public Property Visible As Boolean
            Get
                Return m_visible
            End Get
            Set(value As Boolean)
                m_visible = value
                Bar?.Rebuild()
            End Set
        End Property

        ''' <summary>Only one group is open at a time; selecting one switches the pane to it.</summary>
        Public Property Selected As Boolean
            Get
                Return Bar IsNot Nothing AndAlso Bar.SelectedGroup Is Me
            End Get
            Set(value As Boolean)
                If value AndAlso Bar IsNot Nothing Then Bar.SelectedGroup = Me
            End Set
        End Property
    End Class

    Public Class GroupsCollection
        Inherits KeyedList(Of UltraExplorerBarGroup)
        Private ReadOnly m_bar As UltraExplorerBar
        Friend Sub New(bar As UltraExplorerBar)
            m_bar = bar
        End Sub
        Public Shadows Sub AddRange(groups As IEnumerable(Of UltraExplorerBarGroup))
            For Each g In groups
                g.Bar = m_bar
                Add(g)
            Next
            m_bar.Rebuild()
        End Sub
    End Class

    Public Class ItemEventArgs
        Inherits EventArgs
        Public Sub New(item As UltraExplorerBarItem)
            Me.Item = item
        End Sub
        Public ReadOnly Property Item As UltraExplorerBarItem
    End Class

    Public Class UltraExplorerBar
        Inherits Panel
        Implements ISupportInitialize

        Private m_selected As UltraExplorerBarGroup
        Private m_initializing As Boolean

        Public Sub New()
            Groups = New GroupsCollection(Me)
            BorderStyle = BorderStyle.FixedSingle
        End Sub

        Public Event ItemClick(sender As Object, e As ItemEventArgs)

        Public ReadOnly Property Groups As GroupsCollection
        Public ReadOnly Property ItemSettings As New ItemSettings
        Public Property Style As UltraExplorerBarStyle
        Public Property ViewStyle As UltraExplorerBarViewStyle
        Public Property UseOsThemes As DefaultableBoolean

        ''' <summary>Nothing when no group holds an item with this key.</summary>
        Public Function GetItemByKey(key As String) As UltraExplorerBarItem
            Return Groups.Select(Function(g) KeyedSubObjectBase.FindByKey(g.Items, key)).FirstOrDefault(Function(i) i IsNot Nothing)
        End Function

        Friend Property SelectedGroup As UltraExplorerBarGroup
            Get
                If m_selected Is Nothing OrElse Not m_selected.Visible Then m_selected = Groups.FirstOrDefault(Function(g) g.Visible)
                Return m_selected
            End Get
            Set(value As UltraExplorerBarGroup)
                m_selected = value
                Rebuild()
            End Set
        End Property

        Friend Sub Rebuild()
            If m_initializing Then Return
            SuspendLayout()
            Controls.Clear()
            Dim current = SelectedGroup
            Dim items As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True, .BackColor = SystemColors.Window}
            Controls.Add(items)
            If current IsNot Nothing Then
                For Each item In current.Items.Where(Function(i) i.Visible)
                    Dim image = TryCast(item.Settings.AppearancesSmall.Appearance?.Image, Image)
                    Dim b As New Button With {.Text = item.Text, .FlatStyle = FlatStyle.Flat, .TextAlign = ContentAlignment.MiddleLeft,
                        .ImageAlign = ContentAlignment.MiddleLeft, .TextImageRelation = TextImageRelation.ImageBeforeText,
                        .Image = If(image Is Nothing, Nothing, New Bitmap(image, 16, 16)), .Height = 26, .Width = Math.Max(100, Width - 12)}
                    b.FlatAppearance.BorderSize = 0
                    Dim clicked = item
                    AddHandler b.Click, Sub() RaiseEvent ItemClick(Me, New ItemEventArgs(clicked))
                    items.Controls.Add(b)
                Next
            End If
            For Each g In Groups.Where(Function(x) x.Visible).Reverse()
                Dim gb As New Button With {.Text = g.Text, .Dock = DockStyle.Bottom, .Height = 30, .FlatStyle = FlatStyle.Flat,
                    .Font = New Font(Font, If(g Is current, FontStyle.Bold, FontStyle.Regular))}
                Dim target = g
                AddHandler gb.Click, Sub() SelectedGroup = target
                Controls.Add(gb)
            Next
            If current IsNot Nothing Then Controls.Add(New Label With {.Text = current.Text, .Dock = DockStyle.Top, .Height = 26, .Font = New Font(Font.FontFamily, 11, FontStyle.Bold), .Padding = New Padding(4, 4, 0, 0)})
            ResumeLayout()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            For Each fl In Controls.OfType(Of FlowLayoutPanel)()
                For Each b As Control In fl.Controls
                    b.Width = Math.Max(100, Width - 12)
                Next
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_initializing = False
            Rebuild()
        End Sub
    End Class
End Namespace
