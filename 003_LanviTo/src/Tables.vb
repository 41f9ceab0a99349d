' String constants for text substitution: comma-separated tables of from,to pairs, literal
' backslash codes, and brace placeholder tokens.
Option Strict Off
Option Explicit On
Module Tables
	''' <summary>
	''' Entries alternate character then replacement, so no pair can map to or from a comma.
	''' </summary>
	Public Const ReplaceCharsCon As String = "†,+,‡,+,‰,%,™,tm,~,s,–,-,—,-,¡,i,¢,c,£,e,¤,c,¥,y,¦,l,§,s,¨,.,©,c,ª,a,«,',¬,],­,-,®,c,¯,-,°,o,±,+,²,2,³,3,´,',µ,u,¶,p,·,.,¸,.,¹,1,º,0,»,),¼,4,½,2,¾,3,¿,?,À,A,Á,A,Â,A,Ã,A,Ä,A,Å,A,Æ,E,Ç,C,È,E,É,E,Ê,E,Ë,E,Ì,I,Í,I,Î,I,Ï,I,Ð,D,Ñ,N,Ò,O,Ó,O,Ô,O,Õ,O,Ö,O,×,x,Ø,O,Ù,U,Ú,u,Û,u,Ü,u,Ý,y,Þ,t,ß,b,à,a,á,a,â,a,ã,a,ä,a,å,a,æ,e,ç,c,è,e,é,e,ê,e,ë,e,ì,i,í,i,î,i,ï,i,ð,o,ñ,n,ò,o,ó,o,ô,o,õ,o,ö,o,÷,/,ø,o,ù,u,ú,u,û,u,ü,u,ý,y,þ,p,ÿ,y,ž,z"

    Public Const PgmReplaceCharsCon As String = "\l, ,\r, ,\t, "
    Public Const HTMLReplaceCharsCon As String = "<p>, ,</p>, ,<br>, ,<br />, ,<li>, ,</li>, ,<ul>, "


    ''' <summary>
    ''' VB has no backslash escapes, so these are literal texts such as a backslash followed by t,
    ''' not control characters.
    ''' </summary>
    Public Const Tc As String = "\t"
    Public Const LFc As String = "\l"
    Public Const CRc As String = "\r"
    Public Const NLc As String = "\r\l"

    Public Const TabInCon As String = "{tab}"
    Public Const NlInCon As String = "{nl}"
    Public Const LFInCon As String = "{lf}"
    Public Const CRInCon As String = "{cr}"

    ''' <summary>
    ''' Pairs each placeholder with its real control character, e.g. {nl} with vbCrLf.
    ''' </summary>
    Public Const TabGenOutCon As String = "{tab}," & vbTab & ",{nl}," & vbCrLf & ",{cr}," & vbCr & ",{lf}," & vbLf
End Module
