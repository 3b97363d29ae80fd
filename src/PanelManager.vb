Namespace Controls

    ''' <summary>
    ''' One page of a PanelManager: a plain panel that holds the controls of one operation.
    ''' </summary>
    Public Class ManagedPanel
        Inherits Panel
    End Class

    ''' <summary>
    ''' Holds ManagedPanels in its Controls and shows only the selected one, filling the manager.
    ''' SelectedIndex is the selected panel's index among the Controls, so setting either it or
    ''' SelectedPanel shows that panel. SelectedIndexChanged is raised only when the selection
    ''' really changes.
    ''' </summary>
    Public Class PanelManager
        Inherits Control

        Public Event SelectedIndexChanged As EventHandler
        Private m_SelectedPanel As ManagedPanel

        Public Property SelectedPanel As ManagedPanel
            Get
                Return m_SelectedPanel
            End Get
            Set(ByVal value As ManagedPanel)
                If value Is m_SelectedPanel Then
                    Return
                End If
                m_SelectedPanel = value
                For Each Pnl As Control In Controls
                    Pnl.Visible = Pnl Is value
                Next
                value.Dock = DockStyle.Fill
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return Controls.IndexOf(m_SelectedPanel)
            End Get
            Set(ByVal value As Integer)
                SelectedPanel = Controls(value)
            End Set
        End Property
    End Class

End Namespace
