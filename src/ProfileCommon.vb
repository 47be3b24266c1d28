Namespace Obsalia
    ''' <summary>
    ''' The site's typed profile. web.config's profile inherits from it, so the class that ASP.NET
    ''' generates from the declared properties derives from this one.
    ''' </summary>
    Public Class ProfileCommon
        Inherits ProfileBase
    End Class
End Namespace
