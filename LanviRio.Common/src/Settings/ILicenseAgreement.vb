Namespace Global.LanviRio.Settings

    ''' <summary>
    ''' Stores whether the user accepted the licence agreement.
    ''' </summary>
    Public Interface ILicenseAgreement
        Property LicenseAgreementAccepted As Boolean
    End Interface

End Namespace
