''' <summary>
''' Declares an empty class with no fields, methods or events.
''' </summary>
Class FTraduzioni

End Class
