Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure

''' <summary>
''' The module's start: the host creates it with its plug-in manager and data source, and it
''' creates the cost-centre data provider and registers it. It also gives the Excel reports their data.
''' </summary>
Public Class KostMan

    Public Sub New(ByVal PManager As PlugInManager, ByVal ds As TORTERIODataSource)
        PManager.RegisterDataProvider(New Kostenstellenmanagement.KOSTDataProvider(PManager, ds))
    End Sub

    ''' <summary>
    ''' The cost centres with their assigned Liegenschaften, as the table "Kostenstellen"; Nothing
    ''' when they cannot be read.
    ''' </summary>
    Public Shared Function GetKostenUniverse(ByVal ds As TORTERIODataSource) As DataSet
        Dim dt As DataTable = DBLayer.GetAlleKostenstellen(ds)
        If dt Is Nothing Then Return Nothing
        dt.TableName = "Kostenstellen"
        Dim universe As New DataSet("Kostenuniverse")
        universe.Tables.Add(dt)
        Return universe
    End Function

End Class
