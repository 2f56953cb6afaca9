''' <summary>
''' Holds one expression's types, logic collection, action, action variables and eqtag, as plain
''' fields.
''' </summary>
Public Class clsExpression

    Public Expression_Type As String
    Public Inference_Type As String
    Public logic As Collection
    Public medquest_logical_expression As String
    Public action_variables As Collection
    Public action As String
    Public eqtag As String

End Class
