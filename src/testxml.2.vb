Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports System.Text.Encoding
Imports System.Security.Permissions
Imports Microsoft.Office
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Management
Imports ActiveReports
Imports System.Drawing.Printing


Partial Public Class testxml
    Inherits System.Windows.Forms.Form

#Region "Vom Designer generierter Code"

#End Region

End Class
