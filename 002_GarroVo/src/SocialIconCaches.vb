' Exposes one module-level Collection field, never created here, so it stays Nothing until
' assigned.
Imports Svg

Friend Module SocialIconCaches
    Friend SocialIconCache As Collection
End Module
