Option Strict On
Option Explicit On
Imports System.Data.SqlServerCe
Imports Microsoft.WindowsCE.Forms
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


End Class
