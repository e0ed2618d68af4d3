' Holds a shared CDNBase.Application instance plus untyped session and login variables.
Imports CDNBase
Public Module Module_OPT

    Public JK_OPT_Application As New CDNBase.Application
    Public JK_OPT_Sesja, JK_OPT_Login
End Module
