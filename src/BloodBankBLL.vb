'**************************************************************************************************
'DESCRIPTION	    :	Blood bank data access: the known blood groups and the bags pending screening,
'                       read from PostgreSQL through the connection string "BloodBank" of Web.config
'**************************************************************************************************

Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain
    Public Class BloodBankBLL

        ''' <summary>
        ''' Returns the known blood groups; an empty argument filters nothing
        ''' </summary>
        ''' <param name="strBloodGroupCode"></param>
        ''' <param name="strBloodGroupAlias"></param>
        ''' <returns>BGC_Code and BGC_Alias of each group</returns>
        ''' <remarks></remarks>
        Public Function GetBloodGroups(ByVal strBloodGroupCode As String, ByVal strBloodGroupAlias As String) As DataTable
            Return GetDataTable("SELECT bgc_code AS ""BGC_Code"", bgc_alias AS ""BGC_Alias"" FROM blood_groups" &
                " WHERE (@p0 = '' OR bgc_code = @p0) AND (@p1 = '' OR bgc_alias = @p1) ORDER BY bgc_alias",
                strBloodGroupCode, strBloodGroupAlias)
        End Function

        ''' <summary>
        ''' Returns the bags of a hospital whose screening type is one of the letters of
        ''' strScreeningTypes (P pending, R rescreening, H holded), narrowed by each filter given;
        ''' an empty argument filters nothing
        ''' </summary>
        ''' <remarks>The blood group is matched without regard to case.</remarks>
        Public Function RePendingScreeingBags(ByVal strRackName As String, ByVal strScreeningTypes As String, ByVal strRackID As String,
                                              ByVal strHoCode As String, ByVal strBagNo As String, ByVal strSegmentNo As String,
                                              ByVal strLotNo As String, ByVal strBloodGroup As String, ByVal strComponent As String,
                                              ByVal strBloodVolume As String, ByVal strSearchRackName As String) As DataTable
            Return GetDataTable("SELECT b.rack_name AS ""RackName"", b.rack_id AS ""RackID"", b.bag_no AS ""BagNo""," &
                " b.segment_no AS ""SegmentNo"", b.lot_no AS ""LotNo"", g.bgc_alias AS ""BloodGroupName""," &
                " b.bgc_code AS ""BloodGroupCode"", b.blood_volume AS ""BloodVolume"", b.component_name AS ""ComponentName""," &
                " b.component_code AS ""ComponentCode"", b.componet_type_code AS ""ComponetTypeCode""," &
                " to_char(b.expiry_date, 'DD/MM/YYYY') AS ""ExpiryDate"", b.screening_type AS ""ScreeningType""" &
                " FROM screening_bags b JOIN blood_groups g ON g.bgc_code = b.bgc_code" &
                " WHERE (@p0 = '' OR b.rack_name = @p0) AND (@p1 = '' OR strpos(@p1, b.screening_type) > 0)" &
                " AND (@p2 = '' OR b.rack_id = @p2) AND (@p3 = '' OR b.ho_code = @p3)" &
                " AND (@p4 = '' OR b.bag_no = @p4) AND (@p5 = '' OR b.segment_no = @p5)" &
                " AND (@p6 = '' OR b.lot_no = @p6) AND (@p7 = '' OR upper(g.bgc_alias) = upper(@p7))" &
                " AND (@p8 = '' OR b.component_name = @p8) AND (@p9 = '' OR b.blood_volume::text = @p9)" &
                " AND (@p10 = '' OR b.rack_name = @p10) ORDER BY b.rack_name, b.bag_no",
                strRackName, strScreeningTypes, strRackID, strHoCode, strBagNo, strSegmentNo, strLotNo,
                strBloodGroup, strComponent, strBloodVolume, strSearchRackName)
        End Function

        ''' <summary>
        ''' Fills a table from a query whose values are passed as the parameters @p0, @p1 and so on
        ''' </summary>
        Private Function GetDataTable(ByVal strSql As String, ByVal ParamArray arrValues() As String) As DataTable
            Dim dtTable As New DataTable
            Using objConnection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("BloodBank").ConnectionString)
                Using objCommand As New NpgsqlCommand(strSql, objConnection)
                    For intIndex As Integer = 0 To arrValues.Length - 1
                        objCommand.Parameters.AddWithValue("p" & intIndex, If(arrValues(intIndex), ""))
                    Next
                    Using objAdapter As New NpgsqlDataAdapter(objCommand)
                        objAdapter.Fill(dtTable)
                    End Using
                End Using
            End Using
            Return dtTable
        End Function
    End Class
End Namespace
