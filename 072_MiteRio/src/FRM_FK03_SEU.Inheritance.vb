Option Strict On
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports VBReport8.Document
Imports VBReport8.Viewer


Partial Public Class FRM_FK03_SEU
    Inherits System.Windows.Forms.Form


End Class
