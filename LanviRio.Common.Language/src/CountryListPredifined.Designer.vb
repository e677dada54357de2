Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class CountryListPredifined
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Common.Language.CountryListPredifined", GetType(CountryListPredifined).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property _as() As String
            Get
                Return ResourceManager.GetString("as", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property _do() As String
            Get
                Return ResourceManager.GetString("do", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property _in() As String
            Get
                Return ResourceManager.GetString("in", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property _is() As String
            Get
                Return ResourceManager.GetString("is", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property _me() As String
            Get
                Return ResourceManager.GetString("me", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property _to() As String
            Get
                Return ResourceManager.GetString("to", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ad() As String
            Get
                Return ResourceManager.GetString("ad", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ae() As String
            Get
                Return ResourceManager.GetString("ae", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property af() As String
            Get
                Return ResourceManager.GetString("af", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ag() As String
            Get
                Return ResourceManager.GetString("ag", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ai() As String
            Get
                Return ResourceManager.GetString("ai", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property al() As String
            Get
                Return ResourceManager.GetString("al", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property am() As String
            Get
                Return ResourceManager.GetString("am", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ao() As String
            Get
                Return ResourceManager.GetString("ao", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property aq() As String
            Get
                Return ResourceManager.GetString("aq", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ar() As String
            Get
                Return ResourceManager.GetString("ar", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property at() As String
            Get
                Return ResourceManager.GetString("at", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property au() As String
            Get
                Return ResourceManager.GetString("au", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property aw() As String
            Get
                Return ResourceManager.GetString("aw", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ax() As String
            Get
                Return ResourceManager.GetString("ax", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property az() As String
            Get
                Return ResourceManager.GetString("az", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ba() As String
            Get
                Return ResourceManager.GetString("ba", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bb() As String
            Get
                Return ResourceManager.GetString("bb", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bd() As String
            Get
                Return ResourceManager.GetString("bd", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property be() As String
            Get
                Return ResourceManager.GetString("be", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bf() As String
            Get
                Return ResourceManager.GetString("bf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bg() As String
            Get
                Return ResourceManager.GetString("bg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bh() As String
            Get
                Return ResourceManager.GetString("bh", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bi() As String
            Get
                Return ResourceManager.GetString("bi", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bj() As String
            Get
                Return ResourceManager.GetString("bj", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bl() As String
            Get
                Return ResourceManager.GetString("bl", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bm() As String
            Get
                Return ResourceManager.GetString("bm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bn() As String
            Get
                Return ResourceManager.GetString("bn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bo() As String
            Get
                Return ResourceManager.GetString("bo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bq() As String
            Get
                Return ResourceManager.GetString("bq", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property br() As String
            Get
                Return ResourceManager.GetString("br", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bs() As String
            Get
                Return ResourceManager.GetString("bs", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bt() As String
            Get
                Return ResourceManager.GetString("bt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bv() As String
            Get
                Return ResourceManager.GetString("bv", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bw() As String
            Get
                Return ResourceManager.GetString("bw", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property by() As String
            Get
                Return ResourceManager.GetString("by", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property bz() As String
            Get
                Return ResourceManager.GetString("bz", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ca() As String
            Get
                Return ResourceManager.GetString("ca", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cc() As String
            Get
                Return ResourceManager.GetString("cc", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cd() As String
            Get
                Return ResourceManager.GetString("cd", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cf() As String
            Get
                Return ResourceManager.GetString("cf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cg() As String
            Get
                Return ResourceManager.GetString("cg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ch() As String
            Get
                Return ResourceManager.GetString("ch", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ci() As String
            Get
                Return ResourceManager.GetString("ci", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ck() As String
            Get
                Return ResourceManager.GetString("ck", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cl() As String
            Get
                Return ResourceManager.GetString("cl", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cm() As String
            Get
                Return ResourceManager.GetString("cm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cn() As String
            Get
                Return ResourceManager.GetString("cn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property co() As String
            Get
                Return ResourceManager.GetString("co", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cr() As String
            Get
                Return ResourceManager.GetString("cr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cu() As String
            Get
                Return ResourceManager.GetString("cu", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cv() As String
            Get
                Return ResourceManager.GetString("cv", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cw() As String
            Get
                Return ResourceManager.GetString("cw", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cx() As String
            Get
                Return ResourceManager.GetString("cx", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cy() As String
            Get
                Return ResourceManager.GetString("cy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property cz() As String
            Get
                Return ResourceManager.GetString("cz", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property de() As String
            Get
                Return ResourceManager.GetString("de", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property dj() As String
            Get
                Return ResourceManager.GetString("dj", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property dk() As String
            Get
                Return ResourceManager.GetString("dk", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property dm() As String
            Get
                Return ResourceManager.GetString("dm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property dz() As String
            Get
                Return ResourceManager.GetString("dz", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ec() As String
            Get
                Return ResourceManager.GetString("ec", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ee() As String
            Get
                Return ResourceManager.GetString("ee", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property eg() As String
            Get
                Return ResourceManager.GetString("eg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property eh() As String
            Get
                Return ResourceManager.GetString("eh", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property er() As String
            Get
                Return ResourceManager.GetString("er", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property es() As String
            Get
                Return ResourceManager.GetString("es", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property et() As String
            Get
                Return ResourceManager.GetString("et", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property fi() As String
            Get
                Return ResourceManager.GetString("fi", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property fj() As String
            Get
                Return ResourceManager.GetString("fj", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property fk() As String
            Get
                Return ResourceManager.GetString("fk", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property fm() As String
            Get
                Return ResourceManager.GetString("fm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property fo() As String
            Get
                Return ResourceManager.GetString("fo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property fr() As String
            Get
                Return ResourceManager.GetString("fr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ga() As String
            Get
                Return ResourceManager.GetString("ga", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gb() As String
            Get
                Return ResourceManager.GetString("gb", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gd() As String
            Get
                Return ResourceManager.GetString("gd", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ge() As String
            Get
                Return ResourceManager.GetString("ge", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gf() As String
            Get
                Return ResourceManager.GetString("gf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gg() As String
            Get
                Return ResourceManager.GetString("gg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gh() As String
            Get
                Return ResourceManager.GetString("gh", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gi() As String
            Get
                Return ResourceManager.GetString("gi", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gl() As String
            Get
                Return ResourceManager.GetString("gl", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gm() As String
            Get
                Return ResourceManager.GetString("gm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gn() As String
            Get
                Return ResourceManager.GetString("gn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gp() As String
            Get
                Return ResourceManager.GetString("gp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gq() As String
            Get
                Return ResourceManager.GetString("gq", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gr() As String
            Get
                Return ResourceManager.GetString("gr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gs() As String
            Get
                Return ResourceManager.GetString("gs", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gt() As String
            Get
                Return ResourceManager.GetString("gt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gu() As String
            Get
                Return ResourceManager.GetString("gu", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gw() As String
            Get
                Return ResourceManager.GetString("gw", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property gy() As String
            Get
                Return ResourceManager.GetString("gy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property hk() As String
            Get
                Return ResourceManager.GetString("hk", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property hm() As String
            Get
                Return ResourceManager.GetString("hm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property hn() As String
            Get
                Return ResourceManager.GetString("hn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property hr() As String
            Get
                Return ResourceManager.GetString("hr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ht() As String
            Get
                Return ResourceManager.GetString("ht", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property hu() As String
            Get
                Return ResourceManager.GetString("hu", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property id() As String
            Get
                Return ResourceManager.GetString("id", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ie() As String
            Get
                Return ResourceManager.GetString("ie", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property il() As String
            Get
                Return ResourceManager.GetString("il", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property im() As String
            Get
                Return ResourceManager.GetString("im", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property io() As String
            Get
                Return ResourceManager.GetString("io", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property iq() As String
            Get
                Return ResourceManager.GetString("iq", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ir() As String
            Get
                Return ResourceManager.GetString("ir", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property it() As String
            Get
                Return ResourceManager.GetString("it", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property je() As String
            Get
                Return ResourceManager.GetString("je", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property jm() As String
            Get
                Return ResourceManager.GetString("jm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property jo() As String
            Get
                Return ResourceManager.GetString("jo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property jp() As String
            Get
                Return ResourceManager.GetString("jp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ke() As String
            Get
                Return ResourceManager.GetString("ke", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property kg() As String
            Get
                Return ResourceManager.GetString("kg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property kh() As String
            Get
                Return ResourceManager.GetString("kh", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ki() As String
            Get
                Return ResourceManager.GetString("ki", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property km() As String
            Get
                Return ResourceManager.GetString("km", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property kn() As String
            Get
                Return ResourceManager.GetString("kn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property kp() As String
            Get
                Return ResourceManager.GetString("kp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property kr() As String
            Get
                Return ResourceManager.GetString("kr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property kw() As String
            Get
                Return ResourceManager.GetString("kw", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ky() As String
            Get
                Return ResourceManager.GetString("ky", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property kz() As String
            Get
                Return ResourceManager.GetString("kz", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property la() As String
            Get
                Return ResourceManager.GetString("la", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property lb() As String
            Get
                Return ResourceManager.GetString("lb", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property lc() As String
            Get
                Return ResourceManager.GetString("lc", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property li() As String
            Get
                Return ResourceManager.GetString("li", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property lk() As String
            Get
                Return ResourceManager.GetString("lk", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property lr() As String
            Get
                Return ResourceManager.GetString("lr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ls() As String
            Get
                Return ResourceManager.GetString("ls", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property lt() As String
            Get
                Return ResourceManager.GetString("lt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property lu() As String
            Get
                Return ResourceManager.GetString("lu", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property lv() As String
            Get
                Return ResourceManager.GetString("lv", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ly() As String
            Get
                Return ResourceManager.GetString("ly", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ma() As String
            Get
                Return ResourceManager.GetString("ma", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mc() As String
            Get
                Return ResourceManager.GetString("mc", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property md() As String
            Get
                Return ResourceManager.GetString("md", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mf() As String
            Get
                Return ResourceManager.GetString("mf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mg() As String
            Get
                Return ResourceManager.GetString("mg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mh() As String
            Get
                Return ResourceManager.GetString("mh", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mk() As String
            Get
                Return ResourceManager.GetString("mk", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ml() As String
            Get
                Return ResourceManager.GetString("ml", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mm() As String
            Get
                Return ResourceManager.GetString("mm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mn() As String
            Get
                Return ResourceManager.GetString("mn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mo() As String
            Get
                Return ResourceManager.GetString("mo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mp() As String
            Get
                Return ResourceManager.GetString("mp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mq() As String
            Get
                Return ResourceManager.GetString("mq", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mr() As String
            Get
                Return ResourceManager.GetString("mr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ms() As String
            Get
                Return ResourceManager.GetString("ms", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mt() As String
            Get
                Return ResourceManager.GetString("mt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mu() As String
            Get
                Return ResourceManager.GetString("mu", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mv() As String
            Get
                Return ResourceManager.GetString("mv", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mw() As String
            Get
                Return ResourceManager.GetString("mw", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mx() As String
            Get
                Return ResourceManager.GetString("mx", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property my() As String
            Get
                Return ResourceManager.GetString("my", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property mz() As String
            Get
                Return ResourceManager.GetString("mz", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property na() As String
            Get
                Return ResourceManager.GetString("na", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property nc() As String
            Get
                Return ResourceManager.GetString("nc", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ne() As String
            Get
                Return ResourceManager.GetString("ne", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property nf() As String
            Get
                Return ResourceManager.GetString("nf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ng() As String
            Get
                Return ResourceManager.GetString("ng", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ni() As String
            Get
                Return ResourceManager.GetString("ni", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property nl() As String
            Get
                Return ResourceManager.GetString("nl", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property no() As String
            Get
                Return ResourceManager.GetString("no", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property np() As String
            Get
                Return ResourceManager.GetString("np", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property nr() As String
            Get
                Return ResourceManager.GetString("nr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property nu() As String
            Get
                Return ResourceManager.GetString("nu", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property nz() As String
            Get
                Return ResourceManager.GetString("nz", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property om() As String
            Get
                Return ResourceManager.GetString("om", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pa() As String
            Get
                Return ResourceManager.GetString("pa", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pe() As String
            Get
                Return ResourceManager.GetString("pe", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pf() As String
            Get
                Return ResourceManager.GetString("pf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pg() As String
            Get
                Return ResourceManager.GetString("pg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ph() As String
            Get
                Return ResourceManager.GetString("ph", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pk() As String
            Get
                Return ResourceManager.GetString("pk", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pl() As String
            Get
                Return ResourceManager.GetString("pl", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pm() As String
            Get
                Return ResourceManager.GetString("pm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pn() As String
            Get
                Return ResourceManager.GetString("pn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pr() As String
            Get
                Return ResourceManager.GetString("pr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ps() As String
            Get
                Return ResourceManager.GetString("ps", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pt() As String
            Get
                Return ResourceManager.GetString("pt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property pw() As String
            Get
                Return ResourceManager.GetString("pw", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property py() As String
            Get
                Return ResourceManager.GetString("py", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property qa() As String
            Get
                Return ResourceManager.GetString("qa", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property re() As String
            Get
                Return ResourceManager.GetString("re", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ro() As String
            Get
                Return ResourceManager.GetString("ro", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property rs() As String
            Get
                Return ResourceManager.GetString("rs", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ru() As String
            Get
                Return ResourceManager.GetString("ru", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property rw() As String
            Get
                Return ResourceManager.GetString("rw", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sa() As String
            Get
                Return ResourceManager.GetString("sa", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sb() As String
            Get
                Return ResourceManager.GetString("sb", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sc() As String
            Get
                Return ResourceManager.GetString("sc", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sd() As String
            Get
                Return ResourceManager.GetString("sd", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property se() As String
            Get
                Return ResourceManager.GetString("se", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sg() As String
            Get
                Return ResourceManager.GetString("sg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sh() As String
            Get
                Return ResourceManager.GetString("sh", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property si() As String
            Get
                Return ResourceManager.GetString("si", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sj() As String
            Get
                Return ResourceManager.GetString("sj", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sk() As String
            Get
                Return ResourceManager.GetString("sk", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sl() As String
            Get
                Return ResourceManager.GetString("sl", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sm() As String
            Get
                Return ResourceManager.GetString("sm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sn() As String
            Get
                Return ResourceManager.GetString("sn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property so() As String
            Get
                Return ResourceManager.GetString("so", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sr() As String
            Get
                Return ResourceManager.GetString("sr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ss() As String
            Get
                Return ResourceManager.GetString("ss", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property st() As String
            Get
                Return ResourceManager.GetString("st", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sv() As String
            Get
                Return ResourceManager.GetString("sv", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sx() As String
            Get
                Return ResourceManager.GetString("sx", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sy() As String
            Get
                Return ResourceManager.GetString("sy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property sz() As String
            Get
                Return ResourceManager.GetString("sz", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tc() As String
            Get
                Return ResourceManager.GetString("tc", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property td() As String
            Get
                Return ResourceManager.GetString("td", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tf() As String
            Get
                Return ResourceManager.GetString("tf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tg() As String
            Get
                Return ResourceManager.GetString("tg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property th() As String
            Get
                Return ResourceManager.GetString("th", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tj() As String
            Get
                Return ResourceManager.GetString("tj", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tk() As String
            Get
                Return ResourceManager.GetString("tk", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tl() As String
            Get
                Return ResourceManager.GetString("tl", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tm() As String
            Get
                Return ResourceManager.GetString("tm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tn() As String
            Get
                Return ResourceManager.GetString("tn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tr() As String
            Get
                Return ResourceManager.GetString("tr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tt() As String
            Get
                Return ResourceManager.GetString("tt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tv() As String
            Get
                Return ResourceManager.GetString("tv", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tw() As String
            Get
                Return ResourceManager.GetString("tw", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property tz() As String
            Get
                Return ResourceManager.GetString("tz", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ua() As String
            Get
                Return ResourceManager.GetString("ua", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ug() As String
            Get
                Return ResourceManager.GetString("ug", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property um() As String
            Get
                Return ResourceManager.GetString("um", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property us() As String
            Get
                Return ResourceManager.GetString("us", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property uy() As String
            Get
                Return ResourceManager.GetString("uy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property uz() As String
            Get
                Return ResourceManager.GetString("uz", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property va() As String
            Get
                Return ResourceManager.GetString("va", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property vc() As String
            Get
                Return ResourceManager.GetString("vc", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ve() As String
            Get
                Return ResourceManager.GetString("ve", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property vg() As String
            Get
                Return ResourceManager.GetString("vg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property vi() As String
            Get
                Return ResourceManager.GetString("vi", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property vn() As String
            Get
                Return ResourceManager.GetString("vn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property vu() As String
            Get
                Return ResourceManager.GetString("vu", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property wf() As String
            Get
                Return ResourceManager.GetString("wf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ws() As String
            Get
                Return ResourceManager.GetString("ws", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ye() As String
            Get
                Return ResourceManager.GetString("ye", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property yt() As String
            Get
                Return ResourceManager.GetString("yt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property za() As String
            Get
                Return ResourceManager.GetString("za", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property zm() As String
            Get
                Return ResourceManager.GetString("zm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property zw() As String
            Get
                Return ResourceManager.GetString("zw", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
