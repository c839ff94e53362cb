Imports System.IO.Ports : Imports System.Threading
Imports System.IO : Imports System.Text : Imports System.Runtime.InteropServices : Imports System.Windows.Forms
Imports PdfSharp.Pdf : Imports PdfSharp.Drawing : Imports PdfSharp
Imports DrataRex.fPrg : Imports System.ComponentModel
Imports Renci.SshNet : Imports System.Data.SqlClient
Imports System.Reflection : Imports System.Resources
Imports MimeKit : Imports MailKit.Net.Smtp : Imports MailKit : Imports System.ServiceProcess
Imports System.Runtime.Serialization.Formatters.Binary : Imports Newtonsoft.Json
Imports DrataRex.OB.MODDispatcher

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form
End Class
