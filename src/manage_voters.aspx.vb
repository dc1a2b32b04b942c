Imports System.Data.OleDb
Imports System.Web


Partial Public Class manage_voters
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    Protected WithEvents Header_html1 As header_html

    Protected WithEvents Header1 As header

    Protected WithEvents Left_menu1 As left_menu


#End Region

    Protected mesg_out As String = ""
    Protected dt_list As New DataTable
    Protected dr1 As DataRow
    Private tmp_obj As Object
    Private conn As OleDbConnection
    Private comm As OleDbCommand
    Private dr As OleDbDataReader
    Private da As OleDbDataAdapter
    Private tmp_int As Integer
    Private cs As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + Server.MapPath("voting.mdb") + ";"


    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Put user code to initialize the page here
        Try

            Dim query(3) As String
            query(1) = " SELECT * FROM voter_master ORDER BY voter_id DESC"
            query(2) = " UPDATE voter_master SET deleted={0} WHERE voter_id={1}"
            query(3) = " DELETE FROM voter_master WHERE voter_id={0}"

            'only a numeric id goes into the queries
            Dim voter_id As Integer
            If Not Integer.TryParse(Request.QueryString("voter_id"), voter_id) Then voter_id = -1

            ' if controll has returned by edit.aspx
            If (Request.QueryString("msg") = "redit") Then
                mesg_out = "Record modified successfully."
            ElseIf (Request.QueryString("msg") = "radd") Then
                mesg_out = "Record added successfully."
            End If

            'change the status (active/inactive) of the record
            If (Request.QueryString("action") = "deactivate") Then
                db_exec(String.Format(query(2), 1, voter_id))
                mesg_out = "Record deactivated successfully."
            ElseIf (Request.QueryString("action") = "activate") Then
                db_exec(String.Format(query(2), 0, voter_id))
                mesg_out = "Record activated successfully."
            ElseIf (Request.QueryString("action") = "delete") Then
                db_exec(String.Format(query(3), voter_id))
                mesg_out = "Record deleted successfully."
            End If

            'fill the table
            db_fill_table(dt_list, query(1))

        Catch ex As Exception
            mesg_out = ex.Message
        End Try
    End Sub

    Public Sub New()

        initialise()
    End Sub

    Public Sub New(ByVal connstring As String)

        Me.cs = connstring
        initialise()
    End Sub

    Private Sub initialise()
        ' initialise the connections, command and data adapter
        conn = New OleDbConnection(Me.cs)
        comm = New OleDbCommand("", conn)
        da = New OleDbDataAdapter("", conn)
    End Sub

    Sub openconn()
        If conn.State <> ConnectionState.Open Then conn.Open()
    End Sub

    Sub closeconn()
        'destroy the datareader and close the connection
        If Not dr Is Nothing Then
            If Not dr.IsClosed Then dr.Close()
        End If
        If conn.State <> ConnectionState.Closed Then conn.Close()

    End Sub


    Public Function db_exec(ByVal query As String) As Integer
        Try

            openconn()
            comm.CommandText = query

            'tmp_int contains the number of records affected by execution
            tmp_int = comm.ExecuteNonQuery()

            closeconn()

            Return tmp_int

        Finally
            closeconn()
        End Try

    End Function

    Public Function db_exec_scalar(ByVal query As String) As Object
        Try


            openconn()
            comm.CommandText = query

            'tmp_obj contains a value returned by command
            tmp_obj = comm.ExecuteScalar()

            closeconn()

            Return tmp_obj

        Catch ex As Exception

        Finally
            closeconn()
        End Try
        Return Nothing
    End Function

    Public Sub db_exec_reader(ByVal query As String)
        Try

            openconn()

            comm.CommandText = query
            'dr contains a record returned by execution
            dr = comm.ExecuteReader()

            'remember to close the connection by calling "closeconn()"

        Catch ex As Exception
        End Try
    End Sub

    Public Sub db_fill_table(ByRef dt As DataTable, ByVal query As String)
        Try

            comm.CommandText = query
            da.SelectCommand = comm
            'fill the table
            da.Fill(dt)

            Exit Sub

        Catch ex As Exception
            Throw
        End Try

    End Sub
    Protected Sub Header1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Header1.Load

    End Sub
End Class
