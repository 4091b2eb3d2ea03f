' Declares four enumerations without explicit values, so members number from zero in declaration
' order; reordering them changes their values.
Option Strict On
Option Explicit On

Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries
Imports System.Windows.Forms

Public Enum enumType
    eSet
    eTfex
End Enum
Public Enum enumMode
    Previous
    Between
End Enum

Public Enum enumPermission
    Visible
    Usable
    Disable
End Enum
Public Enum enumDisplayBuySell
    Yes
    No
End Enum
