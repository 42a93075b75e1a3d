' Paragraph kinds named after HTML tags: plain paragraph and three heading levels.
Namespace ExceptionDocument
Public Enum ParagraphType
    p
    h1
    h2
    h3
End Enum
End Namespace
