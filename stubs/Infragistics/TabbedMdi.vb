' Stand-in replacement for Infragistics.Win.UltraWinTabbedMdi and UltraWinTabs: MDI children fill the MDI area, with a tab strip to switch between them and close them.
Namespace Win.UltraWinTabs
    Public Enum TabCloseButtonLocation
        [Default]
        Tab
    End Enum
End Namespace

Namespace Win.UltraWinTabbedMdi
    Public Enum ViewStyle
        [Default]
        Office2003
    End Enum

    Public Class TabGroupSettings
        Public Property CloseButtonLocation As UltraWinTabs.TabCloseButtonLocation
    End Class

    Public Class UltraTabbedMdiManager
        Inherits Component
        Implements ISupportInitialize

        Private m_parent As Form
        Private ReadOnly m_known As New HashSet(Of Form)
        Private ReadOnly m_tabs As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden, .Visible = False}

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public ReadOnly Property TabGroupSettings As New TabGroupSettings
        ''' <summary>
        ''' ViewStyle and TabGroupSettings.CloseButtonLocation are stored but never read in this
        ''' stub, unlike Infragistics, where they set the look of the tabs and where each close
        ''' button sits.
        ''' </summary>
        Public Property ViewStyle As ViewStyle

        Public Property MdiParent As Form
            Get
                Return m_parent
            End Get
            Set(value As Form)
                m_parent = value
                value.Controls.Add(m_tabs)
                AddHandler value.MdiChildActivate, AddressOf OnChildActivate
            End Set
        End Property

        Private Sub OnChildActivate(sender As Object, e As EventArgs)
            Dim child = m_parent.ActiveMdiChild
            If child IsNot Nothing AndAlso m_known.Add(child) Then
                ' Tabbed children have no frame of their own: the tab strip switches and closes them.
                child.FormBorderStyle = FormBorderStyle.None
                child.Dock = DockStyle.Fill
                AddHandler child.FormClosed, Sub()
                                                 m_known.Remove(child)
                                                 m_parent.BeginInvoke(New MethodInvoker(AddressOf RebuildTabs))
                                             End Sub
                AddHandler child.TextChanged, Sub() RebuildTabs()
                ' Focusing a child (as the left menu does on a second click) brings its tab forward.
                AddHandler child.GotFocus, Sub() If m_parent.ActiveMdiChild IsNot child Then child.Activate()
            End If
            RebuildTabs()
        End Sub

        Private Sub RebuildTabs()
            m_tabs.Items.Clear()
            Dim children = m_parent.MdiChildren.Where(Function(c) Not c.IsDisposed AndAlso c.Visible).ToList()
            For Each child In children
                Dim c = child
                Dim tab As New ToolStripButton(c.Text) With {.Checked = (c Is m_parent.ActiveMdiChild)}
                AddHandler tab.Click, Sub() c.Activate()
                Dim close As New ToolStripButton("x") With {.ToolTipText = "Close " & c.Text}
                AddHandler close.Click, Sub() c.Close()
                m_tabs.Items.Add(tab)
                m_tabs.Items.Add(close)
                m_tabs.Items.Add(New ToolStripSeparator)
            Next
            m_tabs.Visible = children.Count > 0
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit are empty in this stub.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
