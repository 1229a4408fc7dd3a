''' <summary>
''' Never shown: general.TemplateChatBox holds one instance, and CreateChatBox copies the controls
''' of TemplatePanel (a chat line: icon, nickname, time and "Copy", text) or TemplatePanelOther
''' (notices, actions, parts and quits: text, time and "Copy") into every new chat line.
''' </summary>
Public Class ChatTemplatefrm

End Class
