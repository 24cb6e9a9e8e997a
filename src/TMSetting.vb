''' <summary>
''' What Manager knows about one setting in the list: its description, its link, its validator and
''' its key in the configuration file
''' </summary>
Friend Class TMSetting
    Public Description As String
    Public LinkBehavior As SpecialSetting
    Public Validator As Func(Of String, Boolean)
    Public TechName As String

    Public Sub New(ByVal Description As String, ByVal LinkBehavior As SpecialSetting, ByVal Validator As Func(Of String, Boolean), ByVal TechName As String)
        Me.Description = Description
        Me.LinkBehavior = LinkBehavior
        Me.Validator = Validator
        Me.TechName = TechName
    End Sub
End Class
