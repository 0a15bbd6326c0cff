''' <summary>
''' Update state codes; NotAvailable through UpdateRequired are numbered 2 to 4.
''' </summary>
Public Class clsUpdateStates

    Enum UpdateStates
        Available = 1
        NotAvailable
        UpdateOptional
        UpdateRequired
        UpdateListNotProvided = 777
        NOTDEFINED = 888
        NetWorkError = 999
    End Enum

End Class
