Public Class ThisAddIn

    Private Sub ThisAddIn_Startup() Handles Me.Startup
        ' Activating another sheet refreshes the add-in's ranges from that sheet's saved block.
        AddHandler Application.SheetActivate, AddressOf Globals.Ribbons.Ribbon1.UpdateRanges
    End Sub

End Class
