''' <summary>
''' Lets an implementer receive an array of strings through one update method.
''' </summary>
Public Interface IFailTip
    Sub UpdateFailTips(failTips As String())
End Interface
