' Adds to Form1 a delegate type for methods that take a status-strip label and a text string.
Option Strict On
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Web.Mail

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

  Public Delegate Sub SetLabelText_Delegate(Label As System.Windows.Forms.ToolStripStatusLabel, text As String)

End Class
