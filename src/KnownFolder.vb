''' <summary>
''' Defines eleven folder choices as enum values, numbered from zero upward in declaration order.
''' </summary>
Public Enum KnownFolder
    Contacts
    Desktop
    Documents
    Downloads
    Favorites
    Links
    Music
    Pictures
    SavedGames
    SavedSearches
    Videos
End Enum
