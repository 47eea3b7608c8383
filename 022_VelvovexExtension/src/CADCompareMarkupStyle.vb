' Enumerations for comparison markup: which points get labels, which label set is shown, and how
' each point is drawn. Each member carries an LRDescriptionAttribute with a numeric description
' id. Alias members reuse an existing value, so both names parse to the same number.
Imports Velvovex.A3DUtilities

Public Enum CADComparePointLabelSet As Integer
    <LRDescriptionAttribute(5352)> MaxPositiveNegative = 0
    <LRDescriptionAttribute(5353)> MaxPositiveNegativeAndMinimum = 1
    <LRDescriptionAttribute(5354)> MaxPositiveNegativeAndMinimumAndAssorted = 2
    ''' <summary>
    ''' This alias equals 0. It is the same value as MaxPositiveNegative, not
    ''' MaxPositiveNegativeAndMinimum (1).
    ''' </summary>
    PositiveNegativeAndMinimum = MaxPositiveNegative   ' the name some callers use (the two-label set)
End Enum

Public Enum CADComparePointLabelSource As Integer
    <LRDescriptionAttribute(5349)> Visible = 0
    <LRDescriptionAttribute(5350)> OutOfTolerance = 1
    ''' <summary>
    ''' The alias equals 0, the same value as Visible.
    ''' </summary>
    AllPoints = Visible   ' the name some callers use
End Enum

Public Enum CADCompareMarkupStyle As Integer
    ''' <summary>
    ''' -1 lies outside the 0 to 4 range of real styles, and its description is empty rather than an
    ''' id.
    ''' </summary>
    <LRDescriptionAttribute("")> NotDefined = -1
    <LRDescriptionAttribute(5355)> Labels = 0
    <LRDescriptionAttribute(5356)> Whiskers = 1
    <LRDescriptionAttribute(5357)> PointsOnly = 2
    <LRDescriptionAttribute(5358)> LabelsOnly = 3
    <LRDescriptionAttribute(5359)> WhiskersOnly = 4
    ' The names some callers use.
    Points = PointsOnly
    ''' <summary>
    ''' The alias equals 0, so PointsAndLabels and Labels are the same style.
    ''' </summary>
    PointsAndLabels = Labels
End Enum
