Namespace FarPoint.Win.Spread
End Namespace
