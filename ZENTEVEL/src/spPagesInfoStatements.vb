''' <summary>
''' Paging state for one statement report. StartGroup and StartGroupIndex start at 1, while SubPage
''' starts at 0.
''' </summary>
Public Class spPagesInfoStatements

    Public StatementIndex As Integer = 0

    'SubPage=0 means that this is the first subpage
    Public SubPage As Integer = 0

    Public StartGroup As Integer = 1
    Public StartGroupIndex As Integer = 1
    Public IsOneSubPageOnly As Boolean = True
    'To check if it is the first subpage of this group in the statement
    Public IsFirstSubPage As Boolean = True
    Public IsLastSubPage As Boolean = False
    Public AllSubPages As Integer = 0

End Class
