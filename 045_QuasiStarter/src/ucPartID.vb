''' <summary>
''' Declares the ucPartID class; this declaration adds no members or behavior.
''' </summary>
Class ucPartID

End Class
