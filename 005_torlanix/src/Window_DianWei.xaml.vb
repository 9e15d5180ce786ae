''' <summary>
''' Opened as a dialog by Window_Main_china's Button_ProblemFeedback_Click (the .6 piece). Nothing
''' in the code says what it shows, so it is an empty window.
''' </summary>
Public Class Window_DianWei

End Class
