Namespace Formulars.EnergyConcept

End Namespace
