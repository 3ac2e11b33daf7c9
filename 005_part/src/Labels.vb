''' <summary>
''' The words the menus and titles show.
''' </summary>
Public NotInheritable Class Labels

    Public Const Play As String = "Play"
    Public Const PlayAlternate As String = "Play Alternate"
    Public Const AddFavourite As String = "Add to Favourites"
    Public Const RemoveFavourite As String = "Remove from Favourites"
    Public Const RateTable As String = "Rate Table"
    Public Const PleaseRate As String = "Please Rate"
    Public Const Flyer As String = "Flyer"
    Public Const Gameplay As String = "Gameplay"
    Public Const Tutorial As String = "Tutorial"
    Public Const Promo As String = "Promo"
    Public Const Information As String = "Information"
    Public Const Instructions As String = "Instructions"
    Public Const Back As String = "Back"
    Public Const ReturnLabel As String = "Return"
    Public Const ExitApplication As String = "Exit"
    Public Const Shutdown As String = "Shutdown"
    Public Const Restart As String = "Restart"
    Public Const Systems As String = "Systems"
    Public Const AllSystems As String = "Systems"
    Public Const Ratings As String = "Ratings"
    Public Const Lists As String = "Lists"
    Public Const Apps As String = "Apps"
    Public Const All As String = "All"
    Public Const FilterNone As String = "All"
    Public Const Tables As String = "Tables"
    Public Const FilterNameSuffix As String = "Tables"
    Public Const Loading As String = "Loading"

End Class
