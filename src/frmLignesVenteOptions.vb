' Declares an empty public class; the import lets that namespace's members be used without
' qualification.
Imports Syvoza.slBase


Public Class frmLignesVenteOptions

End Class
