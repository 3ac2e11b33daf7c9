Imports System.IO
Imports System.Threading

Partial Public Class MainForm

#Region "PinupPlayer Operations"

    ' Loads the group files and links each group to the databases it lists

    ' Gather information about how many times a game has been played, high scores and so forth
    ' Gather information about how many times a game has been played, high scores and so forth

    ' Uploads a string to the specified URI and waits for the reply.
#End Region

#Region "File/Directory Stuff"

    ' Sorts the records by their joined field values.

    ' Sorts the filled records by their joined field values.

#End Region

End Class
