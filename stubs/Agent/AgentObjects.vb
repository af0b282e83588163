' Stand-in for the Microsoft Agent ActiveX control and its character interface: no Agent runtime exists
' here. The program declares these but calls no member of them.
Namespace Global.AxAgentObjects
    Public Class AxAgent
        Inherits Control
    End Class
End Namespace

Namespace Global.AgentObjects
    Public Interface IAgentCtlCharacter
    End Interface
End Namespace
