Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.Deployment.Application
Imports Saxon.Api

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
End Class
