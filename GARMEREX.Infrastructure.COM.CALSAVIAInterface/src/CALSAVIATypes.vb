' Plain value structures that carry course, tee and hole data out of the late-bound engines.
' CourseList and TeeList fill them field by field, and TeeList gets CALSAVIAGender by casting the
' engine's integer gender code.
Option Strict On

Public Enum CALSAVIAGender
    Male = 1
    Female = 2
End Enum

Public Structure CALSAVIACourseInformation
    Dim ClubNumber As String
    Dim FullName As String
    Dim CourseName As String
    Dim ClubName As String
    Dim CourseClubID As Integer
    Dim CourseID As Integer
End Structure

Public Structure CALSAVIAHoleInformation
    Dim Hole As Integer
    Dim Length As Integer
    Dim Par As Integer
    Dim Pace As Integer
    Dim HandicapAllocation As Integer
End Structure

Public Structure CALSAVIATeeInformation
    Dim TeeName As String
    Dim Rating18 As Decimal
    Dim RatingFront9 As Decimal
    Dim RatingBack9 As Decimal
    Dim Slope18 As Integer
    Dim SlopeFront9 As Integer
    Dim SlopeBack9 As Integer
    Dim TeeID As Integer
    Dim CourseID As Integer
    Dim Gender As CALSAVIAGender
    Dim Holes() As CALSAVIAHoleInformation
End Structure
