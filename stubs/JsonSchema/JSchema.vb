' Stand-in for Newtonsoft.Json.Schema (not to be used: its licence): only JSchema.Parse and IsValid,
' handing on to the NuGet package NJsonSchema.
Imports System.Runtime.CompilerServices
Imports Newtonsoft.Json.Linq

Namespace Global.Newtonsoft.Json.Schema

    Friend Class JSchema
        Friend ReadOnly Schema As NJsonSchema.JsonSchema

        Private Sub New(schema As NJsonSchema.JsonSchema)
            Me.Schema = schema
        End Sub

        Public Shared Function Parse(json As String) As JSchema
            Return New JSchema(NJsonSchema.JsonSchema.FromJsonAsync(json).GetAwaiter().GetResult())
        End Function
    End Class

    Friend Module SchemaExtensions
        <Extension()>
        Public Function IsValid(source As JToken, schema As JSchema) As Boolean
            Return schema.Schema.Validate(source).Count = 0
        End Function
    End Module

End Namespace
