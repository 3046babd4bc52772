' Holds one message's subject and its Outlook attachments collection for listing.
Imports NetOffice.OutlookApi

Public Class CurrentMessageModel
    Public Property Subject As String
    Public Property Adjuntos As Attachments
End Class
