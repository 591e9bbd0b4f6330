Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property ACCETTO_TERMINI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACCETTO_TERMINI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ACCETTO_TERMINI_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACCETTO_TERMINI_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ACCETTO_TERMINI_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACCETTO_TERMINI_X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GIU() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GIU", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GIU_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GIU_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property icona_caricamento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("icona_caricamento", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NON_ACCETTO_TERMINI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NON_ACCETTO_TERMINI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NON_ACCETTO_TERMINI_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NON_ACCETTO_TERMINI_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NON_ACCETTO_TERMINI_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NON_ACCETTO_TERMINI_X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NON_ACCETTO_TERMINI1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NON_ACCETTO_TERMINI1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_ATTIVA_NUOVA_LICENZA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_ATTIVA_NUOVA_LICENZA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_ATTIVA_NUOVA_LICENZA_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_ATTIVA_NUOVA_LICENZA_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_ATTIVA_NUOVA_LICENZA_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_ATTIVA_NUOVA_LICENZA_X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_AVANTI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_AVANTI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_AVANTI_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_AVANTI_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_AVANTI_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_AVANTI_X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_CONFIGURAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_CONFIGURAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_CONFIGURAZIONE_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_CONFIGURAZIONE_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_CONFIGURAZIONE_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_CONFIGURAZIONE_X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_DISATTIVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_DISATTIVA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_DISATTIVA_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_DISATTIVA_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_DISATTIVA_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_DISATTIVA_X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_RIPROVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_RIPROVA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_RIPROVA_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_RIPROVA_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property P_RIPROVA_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P_RIPROVA_X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rotella_f01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rotella_f01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rotella_f02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rotella_f02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rotella_f03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rotella_f03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SCROLLER() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SCROLLER", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SCROLLER_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SCROLLER_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SCROLLER_DISATTIVATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SCROLLER_DISATTIVATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_APPROVA_LICENZA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_APPROVA_LICENZA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_ATTIVAZIONE_COMPLETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_ATTIVAZIONE_COMPLETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_ATTIVAZIONE_IN_CORSO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_ATTIVAZIONE_IN_CORSO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_ATTIVAZIONE_TELEFONICA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_ATTIVAZIONE_TELEFONICA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_CONNESSIONE_ASSENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_CONNESSIONE_ASSENTE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_DISATTIVAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_DISATTIVAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_DISATTIVAZIONE_COMPLETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_DISATTIVAZIONE_COMPLETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_DISATTIVAZIONE_IN_CORSO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_DISATTIVAZIONE_IN_CORSO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_DISATTIVAZIONE_TELEFONICA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_DISATTIVAZIONE_TELEFONICA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_INSERISCI_CODICE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_INSERISCI_CODICE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_LICENZA_A_TEMPO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_LICENZA_A_TEMPO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_LICENZA_PERIODO_SCADUTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_LICENZA_PERIODO_SCADUTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SFONDO_MESSAGGIO_ERRORE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SFONDO_MESSAGGIO_ERRORE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SU() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SU", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SU_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SU_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property X_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property X_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
