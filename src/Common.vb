''' <summary>
''' Holds two shared values, both set once by the module's constructor before first use.
''' </summary>
Module Common

    Friend cTimerInterval As Double

    Friend cAddChecksum

    Sub New()
        cTimerInterval = 1000
        cAddChecksum = Chr(&H34)

    End Sub

End Module
