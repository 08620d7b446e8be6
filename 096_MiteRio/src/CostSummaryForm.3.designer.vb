Partial Class CostSummaryForm
    Inherits System.Windows.Forms.Form

End Class
