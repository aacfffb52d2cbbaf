Imports System
Imports System.Math
Imports System.Drawing.Printing
Imports System.Web.Mail
Imports Microsoft.Win32
Imports DN_DataAccessLayer
Imports Microsoft.Office.Core
Imports System.ComponentModel

Partial Public Class testxml
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

End Class
