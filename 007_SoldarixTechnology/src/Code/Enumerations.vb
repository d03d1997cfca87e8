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
