' Loads the report layout from a resource and binds the section, data source and text box fields
' to the objects it created, which the constructor does before any other use.
Imports DataDynamics.ActiveReports 
Imports DataDynamics.ActiveReports.Document 
Public Class AR_0

Inherits DataDynamics.ActiveReports.ActiveReport
Public Sub New()
    MyBase.New()
	InitializeReport
End Sub

#Region "ActiveReports Printer Template Generated Code - DO NOT MODIFY!!!"
   Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
   Private WithEvents Detail As DataDynamics.ActiveReports.Detail
   Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter

   Public Sub InitializeReport()
      Me.LoadLayout(Me.GetType(), "EndUserDesigner.AR_0.rpx")
	  Me.ds = Me.DataSource
      Me.PageHeader = Me.Sections("PageHeader")
      Me.Detail = Me.Sections("Detail")
      Me.PageFooter = Me.Sections("PageFooter")
     ' Takes the first control in the Detail section, so reordering controls in the layout changes
     ' what this field refers to.
     Me.TextBox1 = Me.Detail.Controls(0)
   End Sub
   Public ds As DataDynamics.ActiveReports.DataSources.OleDBDataSource

#End Region

   Private TextBox1 As DataDynamics.ActiveReports.TextBox

End Class
