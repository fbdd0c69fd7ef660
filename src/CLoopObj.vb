Option Compare Text

' A closed loop of solver legs. SolveMod only declares its list of loops (SolverLoopObj) and
' clears it; nothing is put in or read back yet.
Friend Class CLoopObj

End Class
