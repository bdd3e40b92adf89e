' Declares the Form1 class with an empty body: it adds no fields, methods or event handlers of its
' own.
Imports DevExpress.Utils

Public Class Form1



End Class
