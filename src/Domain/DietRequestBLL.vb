Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Stores and reads diet requests (table diet_request, App_Data/DietRequest.sql).</summary>
    Public Class DietRequestBLL
        ''' <summary>A command on a new connection to the EMR database, with Values as the parameters @p0, @p1, ...</summary>
        Private Shared Function Command(ByVal Sql As String, ByVal Values() As Object) As NpgsqlCommand
            Dim Cmd As New NpgsqlCommand(Sql, New NpgsqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString))
            For i = 0 To Values.Length - 1
                Cmd.Parameters.AddWithValue("p" & i, If(Values(i), DBNull.Value))
            Next
            Return Cmd
        End Function

        Private Function Execute(ByVal Sql As String, ByVal ParamArray Values() As Object) As Integer
            Using Cmd = Command(Sql, Values), Con = Cmd.Connection
                Con.Open()
                Return Cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Stores a new request with status N.</summary>
        Public Function Save(ByVal Dto As DietRequestDto) As Boolean
            Return Execute("INSERT INTO diet_request (pt_no, ip_no, do_code, req_uscode, mhcode, drd_reqdate, drd_startdate, drc_reqremark, drc_reqstatus) " &
                           "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, 'N')",
                           Dto.Pt_NO, Dto.IP_NO, Dto.DO_CODE, Dto.REQ_USCODE, Dto.MHCODE, Dto.DRD_REQDATE, Dto.DRD_STARTDATE, Dto.DRC_REQREMARK) > 0
        End Function

        ''' <summary>The patient's requests, with the columns the page shows.</summary>
        Public Function GetRequestByPatient(ByVal IpNo As String, ByVal PtNo As String, ByVal DoCode As String) As DataTable
            Dim Dt As New DataTable
            Using Cmd = Command("SELECT drc_slno::text AS ""DRC_SLNO"", drd_reqdate AS ""REQDATE"", drd_startdate AS ""STARTDATE"", " &
                                "drc_reqstatus AS ""DRC_REQSTATUS"", drc_reqremark AS ""DRC_REQREMARKS"", " &
                                "CASE drc_reqstatus WHEN 'N' THEN 'Requested' WHEN 'Y' THEN 'Cancelled' WHEN 'S' THEN 'Stopped' ELSE drc_reqstatus END AS ""STATUS"" " &
                                "FROM diet_request WHERE ip_no = @p0 AND pt_no = @p1 AND do_code = @p2 ORDER BY drc_slno DESC", {IpNo, PtNo, DoCode}),
                  Con = Cmd.Connection,
                  Da As New NpgsqlDataAdapter(Cmd)
                Da.Fill(Dt)
            End Using
            Return Dt
        End Function

        ''' <summary>Stores the request as stopped (status S) with the stop date, remark and doctor.</summary>
        Public Function StopRequest(ByVal Dto As DietRequestDto) As Boolean
            Return Execute("UPDATE diet_request SET drc_reqstatus = 'S', stop_date = @p0, stop_remark = @p1, stop_docode = @p2 WHERE drc_slno::text = @p3",
                           Dto.STOP_DATE, Dto.STOP_REMARK, Dto.DO_CODE, Dto.DRC_SLNO) > 0
        End Function

        ''' <summary>Marks the request cancelled by the doctor (status Y).</summary>
        Public Function DeleteRequest(ByVal Slno As String) As Boolean
            Return Execute("UPDATE diet_request SET drc_reqstatus = 'Y' WHERE drc_slno::text = @p0", Slno) > 0
        End Function
    End Class
End Namespace
