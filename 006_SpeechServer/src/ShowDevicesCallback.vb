''' <summary>
''' Delegate for the display calls that worker threads marshal onto the form with
''' frmSpeechMain.Invoke(New ShowDevicesCallback(Sub() ...)).
''' </summary>
Friend Delegate Sub ShowDevicesCallback()
