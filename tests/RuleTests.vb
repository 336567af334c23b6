Module RuleTests
End Module
