' Member names match HTML tags: body, paragraph, three headings and table parts.
Namespace ExceptionDocument
Public Enum CssFormat
    body
    p
    h1
    h2
    h3

    table
    tr
    td
End Enum
End Namespace
