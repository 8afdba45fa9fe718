Public Class Form_main

End Class
