Partial Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Private WithEvents imageCollection2 As DevExpress.Utils.ImageCollection
    Private WithEvents imageCollection1 As DevExpress.Utils.ImageCollection
End Class
