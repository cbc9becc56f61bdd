''' <summary>
''' Who the designer is opened for: it decides which commands the command handler takes over. The agent client
''' names the modes viewer (None: every command is taken) and designer (Supervisor: the save commands are taken).
''' </summary>
Public Enum DesignerMode
    None
    Supervisor
    Administrator
    viewer = None
    designer = Supervisor
End Enum
