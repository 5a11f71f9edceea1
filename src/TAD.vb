' Keeps one assembly-wide reference to a FormMain instance under strict compile options.
Option Explicit On
Option Strict On
Option Infer Off

Public Module TAD
    ''' <summary>
    ''' Stays Nothing until assigned, so callers must set it before use.
    ''' </summary>
    Friend fm As FormMain
End Module
