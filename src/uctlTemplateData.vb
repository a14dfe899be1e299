''' <summary>
''' The Crafter's card of the current template: its natural preview, name and category, filled by
''' Interform_Functions.SetCurrentTemplateData.
''' </summary>
Public Class uctlTemplateData

End Class
