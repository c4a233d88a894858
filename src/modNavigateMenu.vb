Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports IO = System.IO
''' <summary>
''' Public module fields are shared by every form for the life of the process.
''' </summary>
Module modNavigateMenu
#Region "NavigateMenu"
    'Used for Administrator
    'Database functions use: DatabaseFunctions

    Public gFilename As String 'used by Open file dialog in various forms
    Public fn As Short
#End Region
End Module
