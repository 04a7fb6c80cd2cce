' Serves the private upload page by building a small control tree per request and then writing its
' output in a fixed order. That order is the start of the shared string resource, the resolved URL
' of guardaimagen.ashx, the end of an inline script, a server form and the closing tags. The
' form's only child is one literal that holds the whole visible body. The string resource and the
' file-dependency list are loaded by the first constructor call and shared by every later
' instance. FrameworkInitialize must run after construction, because it points the page at that
' resource before the render delegate reads from it. Page-inspector tracing is reached through
' reflection and does nothing when its helper type cannot be loaded.
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    ''' <summary>
    ''' Inherits privado_upload, so the page's own code sits in the base class, while this class
    ''' only builds and renders the control tree.
    ''' </summary>
    <CompilerGlobalScope()>
    Public Class privado_upload_aspx
        Inherits Global.privado_upload

        ''' <summary>
        ''' Set by the first constructor call and never reset, so the two shared fields below are
        ''' loaded once and reused by every instance.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's static text from ReadStringResource; FrameworkInitialize hands it to
        ''' SetStringResourcePointer so that WriteUTF8ResourceString can copy slices of it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the .aspx and .vb paths, registered on each instance in
        ''' FrameworkInitialize so that either file is tracked as a dependency of the page.
        ''' </summary>
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' These three fields are resolved when the type initializes and stay Nothing if the helper
        ''' type or method is absent, in which case the tracing wrappers below do nothing.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")
        Private Shared __PageInspector_BeginRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
        Private Shared __PageInspector_EndRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set on every instance, while the shared fields below are filled only during the
            ' first one.
            Me.AppRelativeVirtualPath = "~/privado/upload.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' The upper bound 1 gives two slots: the markup file and its code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/privado/upload.aspx"
                dependencies(1) = "~/privado/upload.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' This runs on every construction, not only the first, and raises the request's script
            ' timeout to a very large number of seconds.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off wiring Page_Load-style handlers by their names, so any handler
        ''' must be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            ' The whole visible body is one fixed literal. It holds a header, sidebar links, a
            ' search box with hidden hidpaciente starting at 0, and a file input with id
            ' fileupload and name file. Its footer shows only Guardar, while Actualizar, Eliminar
            ' and Cancelar start hidden. Nothing here is dynamic or encoded, so every edit is
            ' emitted verbatim.
            Dim content As New LiteralControl(vbLf &
                vbTab & "<header id=""header"">" & vbLf &
                vbTab & vbTab & "<hgroup>" & vbLf &
                vbTab & vbTab & vbTab & "<h1 class=""site_title""><a href=""menu.aspx"">BIO * NATURAL Online</a></h1>" & vbLf &
                vbTab & vbTab & vbTab & "<h2 class=""section_title"">BIO * NATURAL</h2><div class=""btn_view_site""><!--<a href=""http://www.medialoot.com"">View Site</a>--></div>" & vbLf &
                vbTab & vbTab & "</hgroup>" & vbLf &
                vbTab & "</header> <!-- end of header bar -->" & vbLf &
                vbTab & vbLf &
                vbTab & "<section id=""secondary_bar"">" & vbLf &
                vbTab & vbTab & "<div class=""user"">" & vbLf &
                vbTab & vbTab & vbTab & "<p>Usuario Conectado: MARCOS</p>" & vbLf &
                vbTab & vbTab & vbTab & "<!-- <a class=""logout_user"" href=""#"" title=""Logout"">Logout</a> -->" & vbLf &
                vbTab & vbTab & "</div>" & vbLf &
                vbTab & vbTab & "<div class=""breadcrumbs_container"">" & vbLf &
                vbTab & vbTab & vbTab & "<article class=""breadcrumbs""><a href=""menu.aspx"">BIO * NATURAL Online</a> <div class=""breadcrumb_divider""></div> <a class=""current"">Web</a></article>" & vbLf &
                vbTab & vbTab & "</div>" & vbLf &
                vbTab & "</section><!-- end of secondary bar -->" & vbLf &
                vbTab & vbLf &
                vbTab & "<aside id=""sidebar"" class=""column"">" & vbLf &
                vbTab & "<h3>PACIENTES</h3>" & vbLf &
                vbTab & vbTab & "<ul class=""toggle"">" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_new_article""><a href=""pacienteconsulta.html"">Consulta medica</a></li>" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_edit_article""><a href=""paciente.html"">Mantenimiento de pacientes</a></li>" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_categories""><a href=""pacientehistorial.html"">Historial</a></li>" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_tags""><a href=""pacientecita.html"">Programar cita</a></li>" & vbLf &
                vbTab & vbTab & "</ul>" & vbLf &
                "        <h3>MEDICAMENTOS</h3>" & vbLf &
                vbTab & vbTab & "<ul class=""toggle"">" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_new_article""><a href=""medicina.html"">Mantenimiento de medicinas</a></li>" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_edit_article""><a href=""medicinaaplicacion.html"">Mantenimiento de aplicacion de medicamentos</a></li>" & vbLf &
                vbTab & vbTab & "</ul>" & vbLf &
                "        <h3>TRATAMIENTOS</h3>" & vbLf &
                vbTab & vbTab & "<ul class=""toggle"">" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_new_article""><a href=""tratamiento.html"">Mantenimiento de tratamientos</a></li>" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_edit_article""><a href=""sintoma.html"">Mantenimiento de sintomas</a></li>" & vbLf &
                "            <li class=""icn_edit_article""><a href=""partedelcuerpo.html"">Mantenimiento de partes del cuerpo</a></li>" & vbLf &
                vbTab & vbTab & "</ul>" & vbLf &
                vbTab & vbTab & "<h3>DATOS GENERALES</h3>" & vbLf &
                vbTab & vbTab & "<ul class=""toggle"">" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_folder""><a href=""empresa.html"">Mantenimiento de empresa</a></li>" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_folder""><a href=""empleado.html"">Mantenimiento de empleados</a></li>" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_folder""><a href=""empleadopuesto.html"">Mantenimiento de puestos de trabajo</a></li>" & vbLf &
                vbTab & vbTab & "</ul>" & vbLf &
                vbTab & vbTab & "<h3>USUARIOS</h3>" & vbLf &
                vbTab & vbTab & "<ul class=""toggle"">" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_add_user""><a href=""usuario.html"">Mantenimiento de usuarios</a></li>" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_view_users""><a href=""usuarioperfil.html"">Mantenimiento de perfiles</a></li>" & vbLf &
                vbTab & vbTab & vbTab & "<li class=""icn_profile""><a href=""usuariorol.html"">Mantenimiento de roles</a></li>" & vbLf &
                vbTab & vbTab & vbLf &
                vbTab & vbTab & vbLf &
                vbTab & vbTab & "</ul>" & vbLf &
                vbTab & vbTab & vbLf &
                vbTab & vbTab & "<footer>" & vbLf &
                vbTab & vbTab & vbTab & "<hr />" & vbLf &
                vbTab & vbTab & vbTab & "<p><strong>Copyright &copy; 2012 Control medico web 1.0</strong></p>" & vbLf &
                vbTab & vbTab & vbTab & vbLf &
                vbTab & vbTab & "</footer>" & vbLf &
                vbTab & "</aside><!-- end of sidebar -->" & vbLf &
                vbTab & vbLf &
                vbTab & "<section id=""main"" class=""column"">" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbLf &
                "                " & vbTab & vbTab & "<article class=""module width_full"">" & vbLf &
                vbTab & vbTab & vbTab & "            <header>" & vbLf &
                "                            <h3>BUSQUEDA</h3><input type=""hidden"" id=""hidpaciente"" value=""0"" />" & vbLf &
                "                        </header>" & vbLf &
                "                        <div class=""module_content"">" & vbLf &
                "                            <input type=""text"" id=""txtbusqueda"" class=""texto"" style=""width:25%;"" />" & vbLf &
                "                            <input type=""button"" id=""btncita"" class=""youtube"" value=""Crear cita""/>" & vbLf &
                "                            <input type=""button"" id=""btnbuscar"" class=""youtube"" value=""Editar info""/>" & vbLf &
                "                        </div>" & vbLf &
                "                        </article>" & vbLf &
                vbLf &
                vbTab & vbTab & "<article class=""module width_full"">" & vbLf &
                vbTab & vbTab & vbTab & "<header><h3>PACIENTES</h3></header>" & vbLf &
                vbTab & vbTab & vbTab & vbTab & "<div class=""module_content"">" & vbLf &
                "               " & vbLf &
                "               <input type=""file"" id=""fileupload"" name=""file""/>" & vbLf &
                "                        " & vbLf &
                "                        </div>" & vbLf &
                vbTab & vbTab & vbTab & vbTab & "</div>" & vbLf &
                vbTab & vbTab & vbTab & "<footer>" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""submit_linkizquierda"">" & vbLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<input type=""button"" id=""btnguardar"" class=""youtube"" value=""Guardar""/>" & vbCrLf &
                "                        <input type=""button"" id=""btnactualizar"" class=""youtube"" value=""Actualizar"" style=""display:none;""/>" & vbCrLf &
                "                        <input type=""button"" id=""btneliminar"" class=""youtube"" value=""Eliminar"" style=""display:none;"" />" & vbCrLf &
                "                        <input type=""button"" id=""btncancelar"" class=""youtube"" value=""Cancelar"" style=""display:none;""/>" & vbCrLf &
                "                        </div>" & vbLf &
                vbLf &
                vbLf &
                vbTab & vbTab & vbTab & "</footer>" & vbLf &
                vbTab & vbTab & "</article><!-- end of post new article -->" & vbLf &
                vbTab & vbTab & vbLf &
                vbTab & vbTab & "<!-- end of styles article -->" & vbLf &
                vbTab & vbTab & "<div class=""spacer""></div>" & vbLf &
                vbTab & "</section>" & vbLf)
            ' Hands the literal to the trace helper when it is present; the numeric arguments are
            ' forwarded unchanged.
            Me.__PageInspector_SetTraceData(New Object() {content, Nothing, 2257, 4147, True})
            Return content
        End Function

        ''' <summary>
        ''' Looks up the helper type by its assembly-qualified name with throwOnError False, so a
        ''' missing assembly yields Nothing instead of an exception; GetMethod likewise returns
        ''' Nothing for an absent public method.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Each of the three wrappers invokes its static helper with a null target and the caller's
        ''' argument array, and skips the call when the method was not found.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Called before each chunk that __Render__control1 writes, and paired with
        ''' EndRenderTracing after that chunk.
        ''' </summary>
        Private Sub __PageInspector_BeginRenderTracing(ByVal parameters As Object())
            If __PageInspector_BeginRenderTracingMethod IsNot Nothing Then
                __PageInspector_BeginRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        Private Sub __PageInspector_EndRenderTracing(ByVal parameters As Object())
            If __PageInspector_EndRenderTracingMethod IsNot Nothing Then
                __PageInspector_EndRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlformulario() As HtmlForm
            Dim form As New HtmlForm()
            ' Stores the form in formulario before it gets children, so that page code can reach
            ' the form through that field.
            formulario = form
            form.ID = "formulario"
            Dim accessor As IParserAccessor = form
            ' The literal is the form's sole child, so the entire page body renders inside this
            ' server form.
            accessor.AddParsedSubObject(__BuildControl__control2())
            Me.__PageInspector_SetTraceData(New Object() {form, Nothing, 2219, 4192, False})
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As privado_upload_aspx)
            ' Culture is initialized before any child control is added.
            InitializeCulture()
            Dim accessor As IParserAccessor = __ctrl
            ' The form is the page's only parsed child, which is what lets __Render__control1
            ' render it as Controls(0).
            accessor.AddParsedSubObject(__BuildControlformulario())
            ' Replaces normal child rendering, so the page's output comes entirely from
            ' __Render__control1, which places static text around the form.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control1))
        End Sub

        ''' <summary>
        ''' Writes five parts in a fixed order: the resource slice at offset 0 with length 1832, the
        ''' resolved handler URL, the end of the script, the form, and the closing tags. Reordering
        ''' these writes would break the nesting of the markup.
        ''' </summary>
        Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ControlMedicoBelbeTec/privado/upload.aspx", 101, 1832, True})
            Me.WriteUTF8ResourceString(__w, 0, 1832, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ControlMedicoBelbeTec/privado/upload.aspx", 1933, 37, False})
            ' ResolveUrl turns the relative handler name into a path based on this page's
            ' location. The next write begins with a closing quote, so this URL lands inside a
            ' quoted script string.
            __w.Write(Me.ResolveUrl("guardaimagen.ashx"))
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ControlMedicoBelbeTec/privado/upload.aspx", 1970, 249, True})
            ' Closes the script options. The done callback walks data.result and appends each
            ' entry to the body as a paragraph through jQuery text(), so each entry is inserted as
            ' text rather than as markup.
            __w.Write("'," & vbCrLf &
                "            done: function (e, data) {" & vbCrLf &
                "                $.each(data.result, function (index, file) {" & vbCrLf &
                "                    $('<p/>').text(file).appendTo('body');" & vbCrLf &
                "                });" & vbCrLf &
                "            }" & vbCrLf &
                "        });" & vbCrLf &
                "    });" & vbLf &
                vbLf &
                "</script>" & vbLf &
                "</head>" & vbLf &
                "<body>" & vbLf)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            ' Controls(0) must be the form added in __BuildControlTree; adding another child
            ' before it would render the wrong control here.
            parameterContainer.Controls(0).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ControlMedicoBelbeTec/privado/upload.aspx", 6411, 16, True})
            __w.Write(vbLf & "</body>" & vbLf & "</html>")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' Base initialization runs first. The resource pointer must then be set before the
            ' tree is built, because the render delegate reads from it.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Registers the shared dependency list on this instance.
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation, so form, query string and cookie values are checked for
            ' potentially dangerous input when they are first read.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed constant rather than a value computed at run time.
            Return 2042315558
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Only forwards to the base page pipeline, which calls FrameworkInitialize and then
            ' runs the page lifecycle.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
