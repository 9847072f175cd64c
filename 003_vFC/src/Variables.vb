''' <summary>
''' Colours of the Q&A list rows linked to the selected question: the one it follows and the one
''' that follows it.
''' </summary>
Module Variables
    Public ReadOnly QaFollowingColor As Color = Color.SteelBlue
    Public ReadOnly QaFollowedByColor As Color = Color.DarkOrange
End Module
