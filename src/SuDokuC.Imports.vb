#Region " Imports "

Option Explicit On 
Option Strict On

Imports System
Imports System.Data.SqlServerCe
Imports System.Data.SqlTypes
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms

#End Region

Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

End Class
