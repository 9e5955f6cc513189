''' <summary>
''' The five results of the genuine checks. The other names are aliases: Valid, Trial and Renewed
''' are the results that let an action go on, ki, qa and cj the three that ShowActivationStatus
''' explains. 2 is the failed check.
''' </summary>
Public Enum ActivationResult
    Genuine = 0
    GenuineFeaturesChanged = 1
    NotGenuine = 2
    InternetError = 3
    NotGenuineInVM = 4

    Valid = Genuine
    Renewed = GenuineFeaturesChanged
    Trial = InternetError
    qa = Genuine
    ki = NotGenuine
    cj = InternetError
End Enum

''' <summary>
''' The status the licence library hands to the trial callback.
''' </summary>
Public Enum ActivationStatus As UInteger
    Expired = 0
End Enum

''' <summary>
''' Flags of the date check.
''' </summary>
Public Enum DateValidationInfo As UInteger
    ro = 1
End Enum

''' <summary>
''' Flags of the trial and product key calls.
''' </summary>
Public Enum CallbackData As UInteger
    None = 0
End Enum

Public Delegate Sub DataHandler(ByVal sender As Object, ByVal e As ItemEventArgs)
