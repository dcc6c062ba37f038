' Partial form class holding a map data table with its vector map set, temporary region map files,
' a region set and two buttons.
Imports gisfunctions
Imports System.Data
Imports Ionic

Partial Public Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

    Private MapDataTable As DataTable
    Private MapDataTableMapSet As gisTypes.VectorMapSet
    Public tempRegionMapFiles() As gisTypes.VectorMapSet
    Public tempRegionSet As RegionSet
    ''' <summary>
    ''' WithEvents lets methods declared with Handles clauses receive these buttons' events.
    ''' </summary>
    Friend WithEvents cmdInputOK As System.Windows.Forms.Button
    Friend WithEvents cmdInputCancel As System.Windows.Forms.Button

End Class
