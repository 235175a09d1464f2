' Stand-in for Exchange's management shell (Windows PowerShell with the Exchange snap-in): the
' types of System.Management.Automation that CreateMailbox.vb names. No PowerShell runs here.
Namespace System.Management.Automation

    ''' <summary>One object that a cmdlet wrote to the pipeline's output.</summary>
    Public Class PSObject
    End Class

    ''' <summary>What AddPSSnapIn returns for a snap-in it added.</summary>
    Public Class PSSnapInInfo
    End Class

    ''' <summary>A warning that AddPSSnapIn may hand back through its out-argument.</summary>
    Public Class PSSnapInException
        Inherits Exception
    End Class

End Namespace
