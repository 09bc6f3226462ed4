Imports MembershipRolesProfiles.RGPD

''' <summary>
''' What ControlsHidder records when a hidden control is revealed.
''' </summary>
Public Class LogConfig
    Public Property Log As RGPD_Log
    ''' <summary>
    ''' Adds the visible Label and CheckBox texts of the revealed control to the log's details.
    ''' </summary>
    Public Property DetalhesAutomaticos As Boolean
    ''' <summary>
    ''' Controls whose whole subtree is left out of the automatic details.
    ''' </summary>
    Public Property DetalhesControlosExcluidos As List(Of Control)
    Public Property DetalhesExtra As List(Of String)
End Class
