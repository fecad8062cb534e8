Option Explicit On
Imports CommonTools
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class csGrafikEditor
    Inherits UserControl




End Class
