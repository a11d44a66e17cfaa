' The numbers of a rule's fields as they are stored in the rule file (see the comment on
' EnhancementRule in modImageConversionAndEnhancements). Declared in namespace BelmeTec, so that
' SizeType is not System.Windows.Forms.SizeType.

''' <summary>The measure a condition tests (EnhancementRule.Focus and Focus2).</summary>
Public Enum RuleFocus
    FileSize = 0
    Width = 1
    Height = 2
    Tag = 3
    DPI = 4
    Format = 5
    Compression = 6
    ColorFormat = 7
    ImageFormat = 8
End Enum

''' <summary>The test a condition makes (EnhancementRule.Reason and Reason2).</summary>
Public Enum CheckReason
    MoreThan = 0
    LessThan = 1
    Between = 2
    NotEqual = 3
    Equals = 4
End Enum

''' <summary>The action of a rule (EnhancementRule.RuleType).</summary>
Public Enum RuleType
    FileEnhancement = 0
    ApplicationRun = 1
    FormatChange = 2
    ImageTransform = 3
End Enum

''' <summary>The unit a width or height condition is measured in (EnhancementRule.SizeType1 and SizeType2).</summary>
Public Enum SizeType
    Pixels = 0
    Inches = 1
    Millimeters = 2
End Enum
