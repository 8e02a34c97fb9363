Imports System.Data.SqlClient

''' <summary>The accounting database on MS SQL, reached with the connection string of the settings.</summary>
Module cm
    ''' <summary>The first value of the first row as Integer, 0 when there is none.</summary>
    Public Function GetDataIntRetVal(ByVal sql As String, ByVal type As CommandType, ByVal parameters As SqlParameter()) As Integer
        Using con As New SqlConnection(My.Settings.szamlaConnectionString), cmd As New SqlCommand(sql, con) With {.CommandType = type}
            cmd.Parameters.AddRange(parameters)
            con.Open()
            Dim value As Object = cmd.ExecuteScalar()
            Return If(value Is Nothing OrElse IsDBNull(value), 0, CInt(value))
        End Using
    End Function

    ''' <summary>Every result set of the command, one table each.</summary>
    Public Function Getdata_DS(ByVal sql As String, ByVal type As CommandType, ByVal parameters As SqlParameter()) As DataSet
        Dim ds As New DataSet()
        Using con As New SqlConnection(My.Settings.szamlaConnectionString), cmd As New SqlCommand(sql, con) With {.CommandType = type}
            cmd.Parameters.AddRange(parameters)
            Call New SqlDataAdapter(cmd).Fill(ds)
        End Using
        Return ds
    End Function
End Module
