' Builds the fixed set of universal keyword records for a clause type and turns each one into a
' KeywordInfo. The shared factory makes a new array of six entries on every call, and
' ToKeywordInfo is then applied per entry, copying most fields and prefixing the keyword ID. Only
' the visibility of Description depends on the clause type passed in.
Imports ElteNex.QUAVOVEXOnlineService
Imports DorvaBex

Public Class UniversalKeyword

#Region "Properties"
    Public Property KeywordName As String
    Public Property KeywordValue As String
    Public Property NumericValue As Nullable(Of Decimal)
    Public Property QUAVOVEXKeywordID As String
    Public Property GuidanceID As String
    Public Property HasSVals As Nullable(Of Boolean)
    Public Property IsHidden As Boolean
    Public Property SortOrder As Integer
    Public Property AuthEntID As String
#End Region

    ''' <summary>
    ''' Entries come back in list order with SortOrder rising from -6 to -1, and each one uses the
    ''' same code for its keyword, guidance and AuthEntID fields. Only Location sets HasSVals to
    ''' True. Only Estimated cost sets NumericValue (to 0), so the rest leave it Nothing, and
    ''' KeywordValue is never set here.
    ''' </summary>
    Public Shared Function DefaultUniversalKeywordList(objClauseType As Entity.enumEntityType) As UniversalKeyword()

        Dim lstUniversalKeywords As New List(Of UniversalKeyword)


        'Type
        Dim objTypeKeyword As New UniversalKeyword() With {.KeywordName = "Type",
            .QUAVOVEXKeywordID = "U_Tpe",
            .GuidanceID = "U_Tpe",
            .AuthEntID = "U_Tpe",
            .IsHidden = True,
            .SortOrder = -6,
            .HasSVals = False}

        lstUniversalKeywords.Add(objTypeKeyword)


        'Estimated cost
        Dim objEstimatedcostKeyword As New UniversalKeyword() With {.KeywordName = "Estimated cost",
            .QUAVOVEXKeywordID = "U_EC",
            .GuidanceID = "U_EC",
            .AuthEntID = "U_EC",
            .NumericValue = 0,
            .IsHidden = True,
            .SortOrder = -5,
            .HasSVals = False}

        lstUniversalKeywords.Add(objEstimatedcostKeyword)

        'Description
        Dim objDescriptionKeyword As New UniversalKeyword() With {.KeywordName = "Description",
            .QUAVOVEXKeywordID = "U_Des",
            .GuidanceID = "U_Des",
            .AuthEntID = "U_Des",
            .IsHidden = True,
            .SortOrder = -4,
            .HasSVals = False}

        ' Description is the one keyword that can become visible: for PrelimClause it is shown,
        ' and for every other type all six stay hidden.
        If objClauseType = Entity.enumEntityType.PrelimClause Then
            objDescriptionKeyword.IsHidden = False
        End If

        lstUniversalKeywords.Add(objDescriptionKeyword)

        'Function
        Dim objFunctionKeyword As New UniversalKeyword() With {.KeywordName = "Function",
            .QUAVOVEXKeywordID = "U_Fun",
            .GuidanceID = "U_Fun",
            .AuthEntID = "U_Fun",
            .IsHidden = True,
            .SortOrder = -3,
            .HasSVals = False}
        lstUniversalKeywords.Add(objFunctionKeyword)

        'Location
        Dim objLocationKeyword As New UniversalKeyword() With {.KeywordName = "Location",
            .QUAVOVEXKeywordID = "U_Loc",
            .GuidanceID = "U_Loc",
            .AuthEntID = "U_Loc",
            .IsHidden = True,
            .SortOrder = -2,
            .HasSVals = True}
        lstUniversalKeywords.Add(objLocationKeyword)

        'Quantity
        Dim objQuantityKeyword As New UniversalKeyword() With {.KeywordName = "Quantity",
            .QUAVOVEXKeywordID = "U_Quant",
            .GuidanceID = "U_Quant",
            .AuthEntID = "U_Quant",
            .IsHidden = True,
            .SortOrder = -1,
            .HasSVals = False}

        lstUniversalKeywords.Add(objQuantityKeyword)

        ' ToArray copies the list, so each caller gets its own fixed-size array.
        Return lstUniversalKeywords.ToArray

    End Function

    ''' <summary>
    ''' NumericValue and AuthEntID are not carried over. The ID gains the "_KWDID_USR_" prefix, so
    ''' "U_Loc" becomes "_KWDID_USR_U_Loc", and a Nothing ID yields just the prefix because &amp;
    ''' treats Nothing as empty. KeywordType is always Universal.
    ''' </summary>
    Public Function ToKeywordInfo() As KeywordInfo
        Return New KeywordInfo With {.GuidanceID = GuidanceID,
            .HasSVals = HasSVals,
            .KeywordName = KeywordName,
            .KeywordValue = KeywordValue,
            .QUAVOVEXKeywordID = "_KWDID_USR_" & QUAVOVEXKeywordID,
            .KeywordType = Keyword.KeywordTypes.Universal,
            .SortOrder = SortOrder,
            .IsHidden = IsHidden}
    End Function
End Class
