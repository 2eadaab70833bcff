''' <summary>
''' Two structures hold only named string constants, one set for status values and one for type
''' codes, so callers can use a name instead of a literal.
''' </summary>
Public Structure VorgangStatus
    Public Const NEU As String = "NEU"
    Public Const ANGENOMMEN As String = "ANGENOMMEN"
    Public Const KUECHE As String = "KUECHE"
    ''' <summary>
    ''' The value has a space where the constant name has an underscore.
    ''' </summary>
    Public Const WIRD_ZUGESTELLT As String = "WIRD ZUGESTELLT"
    Public Const ZUGESTELLT As String = "ZUGESTELLT"
    Public Const ZUSPAET As String = "ZUSPAET"
    Public Const NICHT_ZUGESTELLT As String = "NICHT ZUGESTELLT"
    ''' <summary>
    ''' From here on, the values are lower or mixed case rather than upper case, so a case-sensitive
    ''' comparison must use them exactly as written.
    ''' </summary>
    Public Const ABGESCHLOSSEN As String = "abgeschlossen"
    Public Const AUSGEDRUCKT As String = "ausgedruckt"
    Public Const STORNIERT As String = "storniert"
    Public Const GEPARKT As String = "Geparkt"
    Public Const ZUGESTELLUNG_BEAUFTRAGT As String = "ZUGESTELLUNG BEAUFTRAGT"
End Structure
''' <summary>
''' Each constant's value is the same text as its name.
''' </summary>
Public Structure VorgangTypen
    Public Const AN As String = "AN"
    Public Const AU As String = "AU"
    Public Const AR As String = "AR"
    Public Const LI As String = "LI"
    Public Const RE As String = "RE"
    Public Const GU As String = "GU"
    Public Const LE As String = "LE"
    Public Const LA As String = "LA"
    Public Const LAU As String = "LAU"
    Public Const KU As String = "KU"
End Structure
