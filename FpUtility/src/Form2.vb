''' <summary>
''' The manager check of Module2.ManagerCheck: the prompt, the panel that flashes red on a wrong
''' finger, and the pass phrase box kept behind the prompt.
''' </summary>
Public Class Form2

End Class
