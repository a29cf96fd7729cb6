' Declares a panel field on this partial form class so its events can be handled.
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports Teigha.Colors
Imports Teigha.LayerFilters

Partial Public Class Form_DRANERO_BrasaNix
    Inherits System.Windows.Forms.Form

#Region "Variables gestion menu systeme"

    ''' <summary>
    ''' WithEvents lets methods use Handles panel1 clauses, and assigning a new panel moves those
    ''' handlers to it.
    ''' </summary>
    Private WithEvents panel1 As System.Windows.Forms.Panel

#End Region

End Class
