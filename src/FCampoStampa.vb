''' <summary>
''' Declares the FCampoStampa class; this declaration adds no members.
''' </summary>
Class FCampoStampa

End Class
