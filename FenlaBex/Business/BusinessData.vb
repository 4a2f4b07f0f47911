Imports MicroFour.StrataFrame.Business
Imports MicroFour.StrataFrame.Data

Namespace Business
    ''' <summary>
    ''' Runs parameterised SELECTs for the business objects over the one shared connection.
    ''' </summary>
    Friend Module BusinessData
        ''' <summary>
        ''' Fills bo from sql, whose parameters are given as name, value pairs.
        ''' </summary>
        Friend Sub Fill(ByVal bo As BusinessLayer, ByVal sql As String, ParamArray ByVal parameters As Object())
            ' The command comes from DataBasics.Connection, so the connection must be set and open
            ' first; Main does both before the main window runs.
            Dim command As Common.DbCommand = DataBasics.Connection.CreateCommand()
            command.CommandText = sql
            ' Parameters are read in pairs: an even index holds the name and the next index its
            ' value. For example, ("@type", 5) gives one parameter @type = 5. With no parameters
            ' the loop does not run, and an odd count throws on index + 1.
            For index As Integer = 0 To parameters.Length - 1 Step 2
                Dim parameter As Common.DbParameter = command.CreateParameter()
                parameter.ParameterName = CStr(parameters(index))
                parameter.Value = parameters(index + 1)
                command.Parameters.Add(parameter)
            Next
            bo.FillDataTable(command)
        End Sub
    End Module
End Namespace
