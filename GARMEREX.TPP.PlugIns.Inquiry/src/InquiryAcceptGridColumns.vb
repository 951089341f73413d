''' <summary>
''' Assigns twelve consecutive zero-based integer values, 0 through 11, so the members can serve as
''' ordered column indexes.
''' </summary>
Public Enum InquiryAcceptGridColumns As Integer
    GARMEREXNumber = 0
    Name = 1
    InquiryName = 2
    Gender = 3
    ClubNumber = 4
    Club = 5
    OldHandicapIndex = 6
    OldHandicapIndexSort = 7
    HandicapIndex = 8
    HandicapIndexSort = 9
    RevisionDate = 10
    ListIndex = 11
End Enum
