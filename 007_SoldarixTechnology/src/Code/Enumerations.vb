Namespace Code
''' <summary>
''' Numbering starts at 1, so zero names no member.
''' </summary>
Public Enum VisitTypes
    Work = 1
    Inspection = 2
    MeetingPricing = 3
    Collection = 4
    Delivery = 5
End Enum

Public Enum UserTypes
    SubContractorLabourOnly = 1
    SubContractorBonafide = 2
    Employee = 3
    Visitor = 4
    CollectionDelivery = 5
End Enum
End Namespace

''' <summary>
''' The user type values the forms name as Constants.UserType, taken from Code.UserTypes.
''' </summary>
Public Class Constants
    Public Enum UserType
        LabourOnly = Code.UserTypes.SubContractorLabourOnly
        Bonofide = Code.UserTypes.SubContractorBonafide
    End Enum
End Class
