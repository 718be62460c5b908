''' <summary>
''' Batch processing methods.  
''' </summary>
''' <remarks></remarks>
Public Class clsBatchProcessing

    ''' <summary>
    ''' Railroad data passed to the constructor; it is kept for the life of the object and nothing
    ''' in this class replaces it afterwards.
    ''' </summary>
    Private ETableData As AlleDex.UnitFactors
    ''' <summary>
    ''' Filled once in the constructor from GetCommodity, so it is a separate list from any list
    ''' that function returns later.
    ''' </summary>
    Private URCSComm As ArrayList   'Commodity Info for Long Combo Box 
    ''' <summary>
    ''' Created by its field initializer before the constructor body runs, so it is never Nothing
    ''' when it is passed to FillFtCar.
    ''' </summary>
    Private FtCarDesc As New ArrayList   'Formated StbCar Type

    ''' <summary>
    ''' Instantiate the Batch Processing module.
    ''' </summary>
    ''' <param name="RailData">The railroad database.</param>
    Public Sub New(ByVal RailData As AlleDex.UnitFactors)
        ' A local helper used only to fill FtCarDesc; it is not kept after the constructor
        ' returns.
        Dim Support As New clsSupport
        Me.ETableData = RailData
        ' GetCommodity builds a new list on each call, so callers who get their own list can
        ' change it without touching this cached one.
        URCSComm = GetCommodity()
        ' FillFtCar gets the list object itself rather than a new one, and the field is not
        ' reassigned here, so whatever that call puts in the list stays in FtCarDesc.
        Support.FillFtCar(FtCarDesc)
    End Sub

    '** Commodity List used in all Combo Boxes: Costing, Unit and Analysis 
    Public Function GetCommodity() As ArrayList
        ' Each entry is one display string made of a numeric code, a space and a short
        ' description, in the order added below.
        Dim MyComm As New ArrayList
        With MyComm
            ' Codes repeat: "01 Farm Products" and "01 All Farm Products" both start with "01", so
            ' splitting on the first space gives no unique key and matching must use the whole
            ' string.
            .Add("01 Farm Products")
            .Add("0113 Grain")
            .Add("01195 Potatoes")
            .Add("012 Fresh Fruits")
            .Add("013 Fresh Vegetables")
            .Add("01 All Farm Products")
            .Add("10 Metallic Ores")
            .Add("11 Coal")
            .Add("14 Non-Metallic Minerals")
            .Add("20 Food Products")
            .Add("2011 Fresh Meats")
            .Add("202 Dairy Products")
            .Add("203 Canned Fruit/Veg")
            .Add("204 Grain Mill Prod.")
            .Add("2041 Flour")
            .Add("2042 Prepared Feeds")
            .Add("2043 Cereals")
            .Add("2044 Rice")
            .Add("2045 Prepared Flour")
            .Add("2046 Corn Products")
            .Add("2062 Refined Sugar")
            .Add("20821 Beer")
            .Add("2084 Wines")
            .Add("20851 Whiskey")
            .Add("209 Misc. Food")
            .Add("20 All Food Products")
            .Add("21 Tobacco Products")
            .Add("24 Lumber & Wood Products")
            .Add("2421 Lumber/Dimension Stock")
            .Add("2432 Plywood or Veneer")
            .Add("24 All Other Lumber")
            .Add("25 Furniture")
            .Add("26 Pulp & Paper Products")
            .Add("26211 Newsprint")
            .Add("26213 Printing Paper")
            .Add("263 Fibrebd/Paperbd")
            .Add("264 Cov Paper/Paperbd")
            .Add("26471 Sanitary Tissues")
            .Add("26 All Paper Products")
            .Add("28 Chemicals")
            .Add("281 Industrial Chemicals")
            .Add("2812 Potassium or Sodium")
            .Add("282 Syn Fibers/Resins/Ruber")
            .Add("289 Misc Chemical Products")
            .Add("28 All Other Chemicals")
            .Add("29 Petroleum or Coal Prod.")
            .Add("30 Rubber & Misc. Plastics")
            .Add("301 Rubber Tires")
            .Add("30 All Rubber Products")
            .Add("32 Stone, Clay, Glass")
            .Add("321 Flat Glass")
            .Add("3295 Non-Metallic Earth/Min.")
            .Add("32 All Stone Products")
            .Add("33 Metal Products")
            .Add("3312 Iron/Steel Products")
            .Add("3352 Aluminum Shapes")
            .Add("33 All Other Metal Prod.")
            .Add("34 Fabricated Metal Prod.")
            .Add("344 Fab. Struc. Metal")
            .Add("34 All Other Fab. Metal Prod.")
            .Add("35 Non-Electrical Machinery")
            .Add("351 Engines/Turbines")
            .Add("352 Farm Machinery")
            .Add("353 Const. Hand Machinery")
            .Add("35 All Other Machinery")
            .Add("36 Electrical Machinery")
            .Add("361 Electrical Trans Equip.")
            .Add("363 Household Appliances")
            .Add("365 Radio or TV Sets")
            .Add("36 All Electrical Machinery")
            .Add("37 Transportation Equipment")
            .Add("37111 Automobiles")
            .Add("37112 Trucks")
            .Add("3714 Motor Vehicle Parts")
            .Add("37 All Trans. Equipment")
            .Add("44 Freight Forwarder")
            .Add("45 Shipper Assocation")
            .Add("46 Misc. Mixed Shipments")
            .Add("461 Misc. Mxt Ship not TOFC")
            .Add("46 All Misc. Shipments")
            .Add("48 Hazardous Materials")
            ' This last entry has no leading code, so any parsing that expects a number before the
            ' first space must handle it separately.
            .Add("Any Commodity")
        End With
        ' The list holds 82 entries in the order of the Add calls, so inserting one shifts the
        ' index of every entry after it.
        Return MyComm
    End Function   'GetCom

End Class
