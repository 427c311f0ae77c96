' Holds shared flags for the splash screen's loading, closing and shown state.
Namespace My

Partial Friend Class SplashScreenProperties

    Friend Shared SplashLoadFinished As Boolean = True

    Friend Shared SplashClosing As Boolean = False

    Friend Shared SplashShown As Boolean = False

End Class

End Namespace
