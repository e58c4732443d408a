' Holds ADMIN_SESSION, set by clsWindream's service-account login.
Option Explicit On

Module modCurrent
    Public ADMIN_SESSION As Boolean = False
End Module
