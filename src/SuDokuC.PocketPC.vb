Option Explicit On 

Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Threading
Imports Microsoft.Win32.Registry
Imports Microsoft.WindowsCE.Forms 'This is how you can tell this code is for the Pocket PC
Imports System.Text ' for Stringbuilder which is needed to sort a string alphabetically


Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form



#Region " Windows Form Designer generated code "

#End Region

End Class
