' Declares shared enums for display language choices, new-window flags with power-of-two values
' that can be OR-combined, and comparison conditions.
Imports efin.clsEnum
Imports System.Net.NetworkInformation
Public Enum Language
    ThaiEng
    Eng
    Thai
End Enum

Public Enum NWMF
    NWMF_UNLOADING = 1
    NWMF_USERINITED = 2
    NWMF_FIRST_USERINITED = 4
    NWMF_OVERRIDEKEY = 8
    NWMF_SHOWHELP = 16
    NWMF_HTMLDIALOG = 32
    NWMF_FROMPROXY = 64
End Enum

Public Enum enumConditions
    LessThan
    GreaterThen
    LessEqual
    GreaterEqual
End Enum
