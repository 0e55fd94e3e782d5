Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LFSOFolderBrowser92.Resources", GetType(Resources).Assembly)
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
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to خیار.
        '''</summary>
        Friend ReadOnly Property arastr101() As String
            Get
                Return ResourceManager.GetString("arastr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to تعرض الفولدر باسم المستخدم الحالي.
        '''</summary>
        Friend ReadOnly Property arastr103() As String
            Get
                Return ResourceManager.GetString("arastr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to اختر فولدر.
        '''</summary>
        Friend ReadOnly Property arastr104() As String
            Get
                Return ResourceManager.GetString("arastr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to اختر فولدرًا أو اضغط [إلغاء] للإغلاق بدون اختيار.
        '''</summary>
        Friend ReadOnly Property arastr105() As String
            Get
                Return ResourceManager.GetString("arastr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 取消.
        '''</summary>
        Friend ReadOnly Property chsstr101() As String
            Get
                Return ResourceManager.GetString("chsstr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 使用当前登录代码显示文件夹.
        '''</summary>
        Friend ReadOnly Property chsstr103() As String
            Get
                Return ResourceManager.GetString("chsstr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 选择文件夹.
        '''</summary>
        Friend ReadOnly Property chsstr104() As String
            Get
                Return ResourceManager.GetString("chsstr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 请选择一个文件夹，或按下“取消”关闭窗口而不作选择。.
        '''</summary>
        Friend ReadOnly Property chsstr105() As String
            Get
                Return ResourceManager.GetString("chsstr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 取消.
        '''</summary>
        Friend ReadOnly Property chtstr101() As String
            Get
                Return ResourceManager.GetString("chtstr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 使用當前登入代碼顯示資料匣.
        '''</summary>
        Friend ReadOnly Property chtstr103() As String
            Get
                Return ResourceManager.GetString("chtstr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 選擇資料匣.
        '''</summary>
        Friend ReadOnly Property chtstr104() As String
            Get
                Return ResourceManager.GetString("chtstr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 請選擇一個資料匣，或按確定&quot;取消&quot;關閉視窗。.
        '''</summary>
        Friend ReadOnly Property chtstr105() As String
            Get
                Return ResourceManager.GetString("chtstr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Abbrechen.
        '''</summary>
        Friend ReadOnly Property deustr101() As String
            Get
                Return ResourceManager.GetString("deustr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Ordner in dem angegebenen Pfad anzeigen.
        '''</summary>
        Friend ReadOnly Property deustr103() As String
            Get
                Return ResourceManager.GetString("deustr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Ordnerauswahl.
        '''</summary>
        Friend ReadOnly Property deustr104() As String
            Get
                Return ResourceManager.GetString("deustr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Bitte wählen Sie einen Ordner aus oder beenden Sie die Auswahl über &apos;Abbrechen&apos;..
        '''</summary>
        Friend ReadOnly Property deustr105() As String
            Get
                Return ResourceManager.GetString("deustr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancel.
        '''</summary>
        Friend ReadOnly Property engstr101() As String
            Get
                Return ResourceManager.GetString("engstr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Show folders starting from your current user&apos;s login path.
        '''</summary>
        Friend ReadOnly Property engstr103() As String
            Get
                Return ResourceManager.GetString("engstr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select Folder.
        '''</summary>
        Friend ReadOnly Property engstr104() As String
            Get
                Return ResourceManager.GetString("engstr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please select a folder or press &apos;Cancel&apos; to close without selecting one..
        '''</summary>
        Friend ReadOnly Property engstr105() As String
            Get
                Return ResourceManager.GetString("engstr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancelar.
        '''</summary>
        Friend ReadOnly Property espstr101() As String
            Get
                Return ResourceManager.GetString("espstr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Visualizar la carpeta con el login de usuario.
        '''</summary>
        Friend ReadOnly Property espstr103() As String
            Get
                Return ResourceManager.GetString("espstr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Seleccionar carpeta.
        '''</summary>
        Friend ReadOnly Property espstr104() As String
            Get
                Return ResourceManager.GetString("espstr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Por favor, seleccionar una carpeta o pulsar &apos;Cancelar&apos; para cerrar el diálogo. .
        '''</summary>
        Friend ReadOnly Property espstr105() As String
            Get
                Return ResourceManager.GetString("espstr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Annuler.
        '''</summary>
        Friend ReadOnly Property frastr101() As String
            Get
                Return ResourceManager.GetString("frastr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Afficher les répertoires de nom de login.
        '''</summary>
        Friend ReadOnly Property frastr103() As String
            Get
                Return ResourceManager.GetString("frastr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sélectionner votre répertoire.
        '''</summary>
        Friend ReadOnly Property frastr104() As String
            Get
                Return ResourceManager.GetString("frastr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Veuillez sélectionner le répertoire.
        '''</summary>
        Friend ReadOnly Property frastr105() As String
            Get
                Return ResourceManager.GetString("frastr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancel.
        '''</summary>
        Friend ReadOnly Property itastr101() As String
            Get
                Return ResourceManager.GetString("itastr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Show folders with your current user&apos;s login.
        '''</summary>
        Friend ReadOnly Property itastr103() As String
            Get
                Return ResourceManager.GetString("itastr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select Folder.
        '''</summary>
        Friend ReadOnly Property itastr104() As String
            Get
                Return ResourceManager.GetString("itastr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please select a folder or press &apos;Cancel&apos; to close without selecting one..
        '''</summary>
        Friend ReadOnly Property itastr105() As String
            Get
                Return ResourceManager.GetString("itastr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 취소.
        '''</summary>
        Friend ReadOnly Property korstr101() As String
            Get
                Return ResourceManager.GetString("korstr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 사용자의 로그인 경로에서 폴더 표시.
        '''</summary>
        Friend ReadOnly Property korstr103() As String
            Get
                Return ResourceManager.GetString("korstr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 폴더 선택.
        '''</summary>
        Friend ReadOnly Property korstr104() As String
            Get
                Return ResourceManager.GetString("korstr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 폴더를 선택하거나, 선택하지 않고 창을 닫으려면 &apos;취소&apos;를 누르십시오..
        '''</summary>
        Friend ReadOnly Property korstr105() As String
            Get
                Return ResourceManager.GetString("korstr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancelar.
        '''</summary>
        Friend ReadOnly Property ptbstr101() As String
            Get
                Return ResourceManager.GetString("ptbstr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Exibir pastas com o login.
        '''</summary>
        Friend ReadOnly Property ptbstr103() As String
            Get
                Return ResourceManager.GetString("ptbstr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Selecele pasta.
        '''</summary>
        Friend ReadOnly Property ptbstr104() As String
            Get
                Return ResourceManager.GetString("ptbstr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Selecione ums pasta ou escolha &apos;Cancelar&apos;.
        '''</summary>
        Friend ReadOnly Property ptbstr105() As String
            Get
                Return ResourceManager.GetString("ptbstr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Avbryt.
        '''</summary>
        Friend ReadOnly Property str101() As String
            Get
                Return ResourceManager.GetString("str101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Visa mappar som börjar med din inloggningssökväg.
        '''</summary>
        Friend ReadOnly Property str103() As String
            Get
                Return ResourceManager.GetString("str103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Välj mapp.
        '''</summary>
        Friend ReadOnly Property str104() As String
            Get
                Return ResourceManager.GetString("str104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Vänligen välj en mapp eller klicka på &apos;avbryt&apos;.
        '''</summary>
        Friend ReadOnly Property str105() As String
            Get
                Return ResourceManager.GetString("str105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to ยกเลิก.
        '''</summary>
        Friend ReadOnly Property thastr101() As String
            Get
                Return ResourceManager.GetString("thastr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to แสดงโฟลเดอร์ที่อยู่ภายใต้ชื่อผู้ใช้ปัจจุบันของคุณล็อกอินแล้ว.
        '''</summary>
        Friend ReadOnly Property thastr103() As String
            Get
                Return ResourceManager.GetString("thastr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to เลือกโฟลเดอร์.
        '''</summary>
        Friend ReadOnly Property thastr104() As String
            Get
                Return ResourceManager.GetString("thastr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to กรุณาเลือกโฟลเดอร์หนึ่งรายการหรือกด &apos;ยกเลิก&apos; ค่ะ.
        '''</summary>
        Friend ReadOnly Property thastr105() As String
            Get
                Return ResourceManager.GetString("thastr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to İptal.
        '''</summary>
        Friend ReadOnly Property trkstr101() As String
            Get
                Return ResourceManager.GetString("trkstr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mevcut giriş klasörünüzdeki klasörleri göster.
        '''</summary>
        Friend ReadOnly Property trkstr103() As String
            Get
                Return ResourceManager.GetString("trkstr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Klasör Seçiniz.
        '''</summary>
        Friend ReadOnly Property trkstr104() As String
            Get
                Return ResourceManager.GetString("trkstr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Lütfen bir klasör seçiniz veya seçmeden kapatmak için &apos;İptal&apos; düğmeğine basınız..
        '''</summary>
        Friend ReadOnly Property trkstr105() As String
            Get
                Return ResourceManager.GetString("trkstr105", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Hủy.
        '''</summary>
        Friend ReadOnly Property vnmstr101() As String
            Get
                Return ResourceManager.GetString("vnmstr101", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Hiển thị các thư mục bắt đầu với tên truy cập hiện thời của bạn.
        '''</summary>
        Friend ReadOnly Property vnmstr103() As String
            Get
                Return ResourceManager.GetString("vnmstr103", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Chọn Thư mục.
        '''</summary>
        Friend ReadOnly Property vnmstr104() As String
            Get
                Return ResourceManager.GetString("vnmstr104", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Vui lòng chọn một thư mục hoặc bấm &apos;Hủy&apos; để đóng mà không chọn..
        '''</summary>
        Friend ReadOnly Property vnmstr105() As String
            Get
                Return ResourceManager.GetString("vnmstr105", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
