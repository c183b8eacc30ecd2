' Groups an identifier, a validity flag and a number in one value.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Structure stTag
    Public id As Long
    Public valid As Boolean
    Public num As Integer
End Structure
