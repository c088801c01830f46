''' <summary>
''' Its body here defines no members, fields or handlers of its own.
''' </summary>
Friend Class FSelCampo

End Class
