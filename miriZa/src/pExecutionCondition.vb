''' <summary>
''' Declares an empty class with no fields, methods or behavior.
''' </summary>
Friend Class pExecutionCondition
End Class
