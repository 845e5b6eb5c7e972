''' <summary>
''' Calls the Public Shared function of KnowledgeCentreDatabaseAPI named by the first argument with
''' the other arguments and prints the result, e.g.
'''   mono KnowledgeCentreExample.exe GetForenameForKnowledgeCentreUserID 1
''' The database is the one named in KnowledgeCentreExample.exe.config.
''' </summary>
Module KnowledgeCentreExample

    Sub Main(ByVal Arguments As String())
        Dim APIFunction As Reflection.MethodInfo = GetType(KnowledgeCentreDatabaseAPI).GetMethod(Arguments(0))
        Dim APIFunctionParameters As Reflection.ParameterInfo() = APIFunction.GetParameters()
        Dim APIFunctionArguments(APIFunctionParameters.Length - 1) As Object

        For ArgumentIndex As Integer = 0 To APIFunctionParameters.Length - 1
            APIFunctionArguments(ArgumentIndex) = Convert.ChangeType(Arguments(ArgumentIndex + 1), APIFunctionParameters(ArgumentIndex).ParameterType, Globalization.CultureInfo.InvariantCulture)
        Next

        Console.WriteLine(APIFunction.Invoke(Nothing, APIFunctionArguments))
    End Sub

End Module
