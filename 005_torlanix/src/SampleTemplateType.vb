''' <summary>
''' Names three document template kinds, with UNKNOWN as the zero default.
''' </summary>
Public Enum SampleTemplateType
    UNKNOWN
    Invoice
    ShippingLabel
    PackingList
End Enum
