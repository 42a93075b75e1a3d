' Declares DefaultRule, a RuleBase subclass that adds no members of its own.
Namespace Model.Constrain

Public Class DefaultRule
    Inherits BasesClasses.RuleBase

End Class

End Namespace
