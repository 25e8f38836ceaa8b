' Declares two form-level serial port fields whose events the form's Handles clauses can catch.
Imports SerialNET
Imports System.Security.Permissions
Imports System.Data.OleDb
Imports System.Net.Sockets


Partial Public Class CTR
    Inherits System.Windows.Forms.Form
 
    Public WithEvents SerialPort As Port
    Public WithEvents KeyerSerialPort As Port

End Class
