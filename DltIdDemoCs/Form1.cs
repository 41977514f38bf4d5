/*
 * Runs a Windows Forms front end over a document-recognition ActiveX control. Buttons, menus and
 * the auto-capture event each start a scan or operation on m_axDltIdAx4 and check its integer
 * result. On success they read the recognised fields back through its getter calls. The recognised
 * data lives inside that control, so ShowResults, CreateXMLFile and ShowNextImage all show
 * whatever the last successful capture left there. ShowResults resets the shared image cursor
 * m_currentImage, and the image buttons then advance it. Meal vouchers go through a native
 * P/Invoke call instead, and closing the form stops auto-capture before destroying the main
 * control.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Text;
using System.IO;
using System.Diagnostics;



namespace DltIdDemoCs
{
	/// <summary>
	/// Apart from its controls, the form's own state is the image cursor m_currentImage.
	/// </summary>
	public class Form1 : System.Windows.Forms.Form
	{
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.MenuItem menuItem1;
		private System.Windows.Forms.MenuItem menuItem3;
		private System.Windows.Forms.MenuItem menuItem7;
		private System.Windows.Forms.MenuItem menuSeleccionarFuente;
		private System.Windows.Forms.MenuItem menuRegistrarDltId;
		private System.Windows.Forms.MenuItem menuRegistrarDltIdServer;
		private System.Windows.Forms.MenuItem menuTicketsRestaurant;
		private System.Windows.Forms.MenuItem menuConfigurarServer;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button m_btPasaporte;
		private System.Windows.Forms.Button m_btCheque;
		private System.Windows.Forms.Button m_btSalvarXML;
		private System.Windows.Forms.Button m_btDocId;
		private System.Windows.Forms.ComboBox m_cbTipoDoc;
		private System.Windows.Forms.ListBox m_lstResults;
		private System.Windows.Forms.PictureBox m_picImages;
		/// <summary>
		/// Slot that the next ShowNextImage call loads: 0 first side, 1 second side, 2 photo, 3
		/// signature, after which it wraps to 0. Any value outside 0..3 makes ShowNextImage find no
		/// file.
		/// </summary>
		private int m_currentImage;
		private System.Windows.Forms.Button m_btNextImg;
		private System.Windows.Forms.Label m_lbImage;
		private System.Windows.Forms.MenuItem menuItem2;
		private System.Windows.Forms.MenuItem menuItem4;
		private System.Windows.Forms.Button buttonTarjetaChip;
		private System.Windows.Forms.Button buttonVerifySecurity;
		private System.Windows.Forms.Button buttonTicketRest;
		private System.Windows.Forms.CheckBox checkBoxCapturaAuto;
		/// <summary>
		/// Main recognition control; every field getter in this form reads from it, including after
		/// captures started through m_axDltIdDetectAx.
		/// </summary>
		private AxDltIdAx4Lib.AxDltIdAx m_axDltIdAx4;
		/// <summary>
		/// Auto-capture control; once DLTStartDocumentCapture runs, it reports each capture through
		/// OnDocumentCaptured.
		/// </summary>
		private AxDltIdAx4Lib.AxDltIdDetectAx m_axDltIdDetectAx;
		/// <summary>
		/// Queried only by buttonVerifySecurity for a global status and per-item results.
		/// </summary>
		private AxDltIdAx4Lib.AxDltIdSecurityVerificationAx m_axDltIdSecurityVerificationAx;
		private System.Windows.Forms.SaveFileDialog saveFileDialog1;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Sequential layout with every field marshalled as a BSTR, so the field order must match
		/// the native structure exactly for DLT_GET_DOCUMENT2W/A to fill the right members.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi)]
		struct DLT_ID_Doc2 // To retrieve several data
		{
			[MarshalAs(UnmanagedType.BStr)] public String numero_documento;    
			[MarshalAs(UnmanagedType.BStr)] public String numero_passaporte;  
			[MarshalAs(UnmanagedType.BStr)] public String numero_soporte;     
			[MarshalAs(UnmanagedType.BStr)] public String tipo_documento;     
			[MarshalAs(UnmanagedType.BStr)] public String apellido1;           
			[MarshalAs(UnmanagedType.BStr)] public String apellido2;           
			[MarshalAs(UnmanagedType.BStr)] public String nombre;              
			[MarshalAs(UnmanagedType.BStr)] public String sexo;               
			[MarshalAs(UnmanagedType.BStr)] public String pais;                
			[MarshalAs(UnmanagedType.BStr)] public String nacionalidad;        
			[MarshalAs(UnmanagedType.BStr)] public String domicilio1;          
			[MarshalAs(UnmanagedType.BStr)] public String domicilio2;          
			[MarshalAs(UnmanagedType.BStr)] public String domicilio3;          
			[MarshalAs(UnmanagedType.BStr)] public String domicilio4;          
			[MarshalAs(UnmanagedType.BStr)] public String codigo_postal;       
			[MarshalAs(UnmanagedType.BStr)] public String localidad_nacimiento; 
			[MarshalAs(UnmanagedType.BStr)] public String provincia_nacimiento;
			[MarshalAs(UnmanagedType.BStr)] public String hijo_de;             
			[MarshalAs(UnmanagedType.BStr)] public String fecha_nacimiento;    
			[MarshalAs(UnmanagedType.BStr)] public String fecha_validez;       
			[MarshalAs(UnmanagedType.BStr)] public String fecha_expedicion;    
			[MarshalAs(UnmanagedType.BStr)] public String OCRB;                
			[MarshalAs(UnmanagedType.BStr)] public String fichero_imagen1;     
			[MarshalAs(UnmanagedType.BStr)] public String fichero_imagen2;     
			[MarshalAs(UnmanagedType.BStr)] public String fichero_fotografia;  
			[MarshalAs(UnmanagedType.BStr)] public String fichero_firma;       
		};

		/// <summary>
		/// Both entry points take a document type code, fill the struct by reference and return an
		/// int status.
		/// </summary>
		[DllImport("DLT_id",CharSet=CharSet.Unicode)]
		static extern int DLT_GET_DOCUMENT2W(int tipoDoc, ref DLT_ID_Doc2 doc2);

		[DllImport("DLT_id")]
		static extern int DLT_GET_DOCUMENT2A(int tipoDoc, ref DLT_ID_Doc2 doc2);

		[DllImport("DLT_id", CharSet=CharSet.Ansi)]
		static extern int DLT_REGISTER_PRODUCT_ONLINE(int op);


		/// <summary>
		/// Values for DLT_Cheque_Comida.tipo_cheque, per that field's comment; after the first two,
		/// the codes step by 10.
		/// </summary>
		enum DLT_Tipo_Cheque_Comida
		{
			TCC_DESCONOCIDO = 0,
			TCC_ADIVINAR = 1,
            TCC_SODEXHO = 10,
            TCC_CHEQUE_GOURMET = 20,
            TCC_TICKET_REST = 30,
            TCC_CREDIT_RESTAURANT = 40,
            TCC_CHEQUE_TABLE = 50,
            TCC_CLUB_VIPS = 60,
            TCC_EMPLEADO_VIPS = 70,
            TCC_IBERIA = 80,
            TCC_POPULAR = 90
		}

		/// <summary>
		/// Passed by reference to DLT_CHEQUE_COMIDA, which reads the option fields and fills the
		/// result fields. With no CharSet given, C# marshals the char arrays as Ansi, so they sit
		/// inline as fixed 256- and 128-byte buffers.
		/// </summary>
		struct DLT_Cheque_Comida 
		{
			public int	por_fichero;		// 0/1 TRUE(1) para procesar imagen especificada en 'archivo'. FALSE(0) para procesar imagen escaneada en el momento de la llamada
			public int	intentar180;		// 0/1 TRUE(1): en caso de error en reconocimiento, rota la imagen y lo intenta de nuevo
			public int	solonumeros;		// 0/1 si TRUE(1) solo busca los tres primeros campos de forma explícita en las posiciones de los campos impresos en el cheque
			public int	tipo_algoritmo;		// si 'solonumeros' es FALSE, utiliza tipo_algoritmo para decidir qué algoritmo usar (1,2 ó 3)

			public int	tickets_restan;		// tickets que restan en timbre (reconocimiento en la zona del timbre)
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
			public char[]	archivo;		// si 'por_fichero' es TRUE: ruta del documento a reconocer

			public int		tipo_cheque;	// uno de enumerado DLT_Tipo_Cheque_Comida
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 128)]
			public char[]	codigo_linea;	// Código obtenido
			public int		importe;		// Importe (Límite diario) del cupón

		};

		[DllImport("DLT_id_rest")]
		static extern int DLT_CHEQUE_COMIDA(ref DLT_Cheque_Comida c);
 
		/// <summary>
		/// If InitializeComponent throws, for example when an ActiveX control cannot be created,
		/// the message and stack go to Trace and the form is still built. Fields not yet assigned
		/// at that point stay null.
		/// </summary>
		public Form1()
		{
			try
			{
				Trace.WriteLine("Form1:InitializeComponent");
				InitializeComponent();
				Trace.WriteLine("Form1:InitializeComponent: done");
			}
			catch (Exception ex)
			{
				Trace.WriteLine("Form1:InitializeComponent: failed:" + ex.Message);
				Trace.WriteLine("Form1:InitializeComponent: stack:" + ex.StackTrace);
			}
		}

		/// <summary>
		/// Disposes the designer container, which owns the main menu. The controls are disposed by
		/// the base Form through its Controls collection.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The BeginInit/EndInit pairs bracket the ActiveX hosts so that the OcxState loaded from
		/// resources is applied before the controls are created. Event handlers are wired here, so
		/// any renamed handler must be renamed here too.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
			this.mainMenu1 = new System.Windows.Forms.MainMenu(this.components);
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.menuSeleccionarFuente = new System.Windows.Forms.MenuItem();
			this.menuItem3 = new System.Windows.Forms.MenuItem();
			this.menuRegistrarDltId = new System.Windows.Forms.MenuItem();
			this.menuRegistrarDltIdServer = new System.Windows.Forms.MenuItem();
			this.menuTicketsRestaurant = new System.Windows.Forms.MenuItem();
			this.menuItem7 = new System.Windows.Forms.MenuItem();
			this.menuConfigurarServer = new System.Windows.Forms.MenuItem();
			this.menuItem2 = new System.Windows.Forms.MenuItem();
			this.menuItem4 = new System.Windows.Forms.MenuItem();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.buttonTicketRest = new System.Windows.Forms.Button();
			this.buttonVerifySecurity = new System.Windows.Forms.Button();
			this.buttonTarjetaChip = new System.Windows.Forms.Button();
			this.m_btCheque = new System.Windows.Forms.Button();
			this.m_btPasaporte = new System.Windows.Forms.Button();
			this.m_cbTipoDoc = new System.Windows.Forms.ComboBox();
			this.label1 = new System.Windows.Forms.Label();
			this.m_btDocId = new System.Windows.Forms.Button();
			this.m_btSalvarXML = new System.Windows.Forms.Button();
			this.m_lstResults = new System.Windows.Forms.ListBox();
			this.m_picImages = new System.Windows.Forms.PictureBox();
			this.m_btNextImg = new System.Windows.Forms.Button();
			this.m_lbImage = new System.Windows.Forms.Label();
			this.checkBoxCapturaAuto = new System.Windows.Forms.CheckBox();
			this.m_axDltIdAx4 = new AxDltIdAx4Lib.AxDltIdAx();
			this.m_axDltIdDetectAx = new AxDltIdAx4Lib.AxDltIdDetectAx();
			this.m_axDltIdSecurityVerificationAx = new AxDltIdAx4Lib.AxDltIdSecurityVerificationAx();
			this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
			this.groupBox1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_picImages)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.m_axDltIdAx4)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.m_axDltIdDetectAx)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.m_axDltIdSecurityVerificationAx)).BeginInit();
			this.SuspendLayout();
			// 
			// mainMenu1
			// 
			this.mainMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuItem1,
																					  this.menuItem3,
																					  this.menuItem7,
																					  this.menuItem2});
			// 
			// menuItem1
			// 
			this.menuItem1.Index = 0;
			this.menuItem1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuSeleccionarFuente});
			this.menuItem1.Text = "Escaner";
			// 
			// menuSeleccionarFuente
			// 
			this.menuSeleccionarFuente.Index = 0;
			this.menuSeleccionarFuente.Text = "Seleccionar Fuente";
			this.menuSeleccionarFuente.Click += new System.EventHandler(this.menuSeleccionarFuente_Click);
			// 
			// menuItem3
			// 
			this.menuItem3.Index = 1;
			this.menuItem3.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuRegistrarDltId,
			                                                                          this.menuRegistrarDltIdServer,
																					  this.menuTicketsRestaurant});
			this.menuItem3.Text = "Registrar";
			this.menuItem3.Click += new System.EventHandler(this.menuItem3_Click);
			// 
			// menuRegistrarDltId
			// 
			this.menuRegistrarDltId.Index = 0;
			this.menuRegistrarDltId.Text = "DltId";
			this.menuRegistrarDltId.Click += new System.EventHandler(this.menuRegistrarDltId_Click);
			// 
			// menuRegistrarDltIdServer
			// 
			this.menuRegistrarDltIdServer.Index = 1;
			this.menuRegistrarDltIdServer.Text = "DltId Server";
			this.menuRegistrarDltIdServer.Click += new System.EventHandler(this.menuRegistrarDltIdServer_Click);
			// 
			// menuTicketsRestaurant
			// 
			this.menuTicketsRestaurant.Index = 2;
			this.menuTicketsRestaurant.Text = "Tickets Restaurant";
			this.menuTicketsRestaurant.Click += new System.EventHandler(this.menuTicketsRestaurant_Click);
			// 
			// menuItem7
			// 
			this.menuItem7.Index = 2;
			this.menuItem7.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuConfigurarServer});
			this.menuItem7.Text = "Server";
			// 
			// menuConfigurarServer
			// 
			this.menuConfigurarServer.Index = 0;
			this.menuConfigurarServer.Text = "Configurar";
			this.menuConfigurarServer.Click += new System.EventHandler(this.menuConfigurarServer_Click);
			// 
			// menuItem2
			// 
			this.menuItem2.Index = 3;
			this.menuItem2.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuItem4});
			this.menuItem2.Text = "Tarjeta Chip";
			// 
			// menuItem4
			// 
			this.menuItem4.Index = 0;
			this.menuItem4.Text = "Seleccionar";
			this.menuItem4.Click += new System.EventHandler(this.menuItemSeleccionarSCard_Click);
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.buttonTicketRest);
			this.groupBox1.Controls.Add(this.buttonVerifySecurity);
			this.groupBox1.Controls.Add(this.buttonTarjetaChip);
			this.groupBox1.Controls.Add(this.m_btCheque);
			this.groupBox1.Controls.Add(this.m_btPasaporte);
			this.groupBox1.Controls.Add(this.m_cbTipoDoc);
			this.groupBox1.Controls.Add(this.label1);
			this.groupBox1.Controls.Add(this.m_btDocId);
			this.groupBox1.Location = new System.Drawing.Point(8, 8);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(328, 125);
			this.groupBox1.TabIndex = 1;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Reconocer";
			// 
			// buttonTicketRest
			// 
			this.buttonTicketRest.Location = new System.Drawing.Point(198, 96);
			this.buttonTicketRest.Name = "buttonTicketRest";
			this.buttonTicketRest.Size = new System.Drawing.Size(122, 23);
			this.buttonTicketRest.TabIndex = 5;
			this.buttonTicketRest.Text = "Ticket Restaurant";
			this.buttonTicketRest.UseVisualStyleBackColor = true;
			this.buttonTicketRest.Click += new System.EventHandler(this.buttonTicketRest_Click);
			// 
			// buttonVerifySecurity
			// 
			this.buttonVerifySecurity.Location = new System.Drawing.Point(198, 72);
			this.buttonVerifySecurity.Name = "buttonVerifySecurity";
			this.buttonVerifySecurity.Size = new System.Drawing.Size(122, 23);
			this.buttonVerifySecurity.TabIndex = 5;
			this.buttonVerifySecurity.Text = "Verificar Seguridad";
			this.buttonVerifySecurity.UseVisualStyleBackColor = true;
			this.buttonVerifySecurity.Click += new System.EventHandler(this.buttonVerifySecurity_Click);
			// 
			// buttonTarjetaChip
			// 
			this.buttonTarjetaChip.Location = new System.Drawing.Point(198, 48);
			this.buttonTarjetaChip.Name = "buttonTarjetaChip";
			this.buttonTarjetaChip.Size = new System.Drawing.Size(122, 23);
			this.buttonTarjetaChip.TabIndex = 5;
			this.buttonTarjetaChip.Text = "Tarjeta Chip";
			this.buttonTarjetaChip.UseVisualStyleBackColor = true;
			this.buttonTarjetaChip.Click += new System.EventHandler(this.buttonTarjetaChip_Click);
			// 
			// m_btCheque
			// 
			this.m_btCheque.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.m_btCheque.Location = new System.Drawing.Point(16, 72);
			this.m_btCheque.Name = "m_btCheque";
			this.m_btCheque.Size = new System.Drawing.Size(144, 23);
			this.m_btCheque.TabIndex = 4;
			this.m_btCheque.Text = "Cheque";
			this.m_btCheque.Click += new System.EventHandler(this.m_btCheque_Click);
			// 
			// m_btPasaporte
			// 
			this.m_btPasaporte.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.m_btPasaporte.Location = new System.Drawing.Point(16, 48);
			this.m_btPasaporte.Name = "m_btPasaporte";
			this.m_btPasaporte.Size = new System.Drawing.Size(144, 24);
			this.m_btPasaporte.TabIndex = 3;
			this.m_btPasaporte.Text = "Pasaporte";
			this.m_btPasaporte.Click += new System.EventHandler(this.m_btPasaporte_Click);
			// 
			// m_cbTipoDoc
			// 
			this.m_cbTipoDoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.m_cbTipoDoc.Items.AddRange(new object[] {
															 "Autodetectar",
															 "Imagen",
															 "España",
															 "Francia",
															 "Alemania",
															 "Portugal",
															 "Holanda",
															 "Italia",
															 "Belgica",
															 "Suiza",
															 "Hungria",
															 "Finlandia",
															 "Permiso Conducir Esp",
															 "Marruecos"});
			this.m_cbTipoDoc.Location = new System.Drawing.Point(200, 24);
			this.m_cbTipoDoc.Name = "m_cbTipoDoc";
			this.m_cbTipoDoc.Size = new System.Drawing.Size(120, 21);
			this.m_cbTipoDoc.TabIndex = 2;
			this.m_cbTipoDoc.Text = "Autodetectar";
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(168, 32);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(24, 16);
			this.label1.TabIndex = 1;
			this.label1.Text = "de";
			// 
			// m_btDocId
			// 
			this.m_btDocId.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.m_btDocId.Location = new System.Drawing.Point(16, 24);
			this.m_btDocId.Name = "m_btDocId";
			this.m_btDocId.Size = new System.Drawing.Size(144, 24);
			this.m_btDocId.TabIndex = 0;
			this.m_btDocId.Text = "Documento de Identidad";
			this.m_btDocId.Click += new System.EventHandler(this.m_btDocId_Click);
			// 
			// m_btSalvarXML
			// 
			this.m_btSalvarXML.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.m_btSalvarXML.Location = new System.Drawing.Point(344, 8);
			this.m_btSalvarXML.Name = "m_btSalvarXML";
			this.m_btSalvarXML.Size = new System.Drawing.Size(192, 104);
			this.m_btSalvarXML.TabIndex = 2;
			this.m_btSalvarXML.Text = "Salvar Resultados a XML";
			this.m_btSalvarXML.Click += new System.EventHandler(this.m_btSalvarXML_Click);
			// 
			// m_lstResults
			// 
			this.m_lstResults.Location = new System.Drawing.Point(8, 139);
			this.m_lstResults.Name = "m_lstResults";
			this.m_lstResults.Size = new System.Drawing.Size(528, 186);
			this.m_lstResults.TabIndex = 3;
			// 
			// m_picImages
			// 
			this.m_picImages.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.m_picImages.Location = new System.Drawing.Point(8, 357);
			this.m_picImages.Name = "m_picImages";
			this.m_picImages.Size = new System.Drawing.Size(528, 251);
			this.m_picImages.TabIndex = 4;
			this.m_picImages.TabStop = false;
			this.m_picImages.Click += new System.EventHandler(this.m_picImages_Click);
			// 
			// m_btNextImg
			// 
			this.m_btNextImg.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.m_btNextImg.Location = new System.Drawing.Point(424, 331);
			this.m_btNextImg.Name = "m_btNextImg";
			this.m_btNextImg.Size = new System.Drawing.Size(112, 24);
			this.m_btNextImg.TabIndex = 5;
			this.m_btNextImg.Text = "Siguiente Imagen";
			this.m_btNextImg.Click += new System.EventHandler(this.m_btNextImg_Click);
			// 
			// m_lbImage
			// 
			this.m_lbImage.Location = new System.Drawing.Point(12, 336);
			this.m_lbImage.Name = "m_lbImage";
			this.m_lbImage.Size = new System.Drawing.Size(413, 18);
			this.m_lbImage.TabIndex = 6;
			// 
			// checkBoxCapturaAuto
			// 
			this.checkBoxCapturaAuto.AutoSize = true;
			this.checkBoxCapturaAuto.Location = new System.Drawing.Point(345, 116);
			this.checkBoxCapturaAuto.Name = "checkBoxCapturaAuto";
			this.checkBoxCapturaAuto.Size = new System.Drawing.Size(119, 17);
			this.checkBoxCapturaAuto.TabIndex = 8;
			this.checkBoxCapturaAuto.Text = "Captura Automática";
			this.checkBoxCapturaAuto.UseVisualStyleBackColor = true;
			this.checkBoxCapturaAuto.CheckedChanged += new System.EventHandler(this.checkBoxCapturaAuto_CheckedChanged);
			// 
			// m_axDltIdAx4
			// 
			this.m_axDltIdAx4.Enabled = true;
			this.m_axDltIdAx4.Location = new System.Drawing.Point(15, 379);
			this.m_axDltIdAx4.Name = "m_axDltIdAx4";
			this.m_axDltIdAx4.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("m_axDltIdAx4.OcxState")));
			this.m_axDltIdAx4.Size = new System.Drawing.Size(192, 192);
			this.m_axDltIdAx4.TabIndex = 9;
			// 
			// m_axDltIdDetectAx
			// 
			this.m_axDltIdDetectAx.Enabled = true;
			this.m_axDltIdDetectAx.Location = new System.Drawing.Point(340, 379);
			this.m_axDltIdDetectAx.Name = "m_axDltIdDetectAx";
			this.m_axDltIdDetectAx.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("m_axDltIdDetectAx.OcxState")));
			this.m_axDltIdDetectAx.Size = new System.Drawing.Size(192, 192);
			this.m_axDltIdDetectAx.TabIndex = 11;
			this.m_axDltIdDetectAx.OnDocumentCaptured += new AxDltIdAx4Lib._IDltIdEvents_OnDocumentCapturedEventHandler(this.m_axDltIdDetectAx_OnDocumentCaptured);
			// 
			// m_axDltIdSecurityVerificationAx
			// 
			this.m_axDltIdSecurityVerificationAx.Enabled = true;
			this.m_axDltIdSecurityVerificationAx.Location = new System.Drawing.Point(179, 379);
			this.m_axDltIdSecurityVerificationAx.Name = "m_axDltIdSecurityVerificationAx";
			this.m_axDltIdSecurityVerificationAx.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("m_axDltIdSecurityVerificationAx.OcxState")));
			this.m_axDltIdSecurityVerificationAx.Size = new System.Drawing.Size(192, 192);
			this.m_axDltIdSecurityVerificationAx.TabIndex = 12;
			// 
			// Form1
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(544, 619);
			this.Controls.Add(this.m_axDltIdSecurityVerificationAx);
			this.Controls.Add(this.m_axDltIdDetectAx);
			this.Controls.Add(this.m_axDltIdAx4);
			this.Controls.Add(this.checkBoxCapturaAuto);
			this.Controls.Add(this.m_btNextImg);
			this.Controls.Add(this.m_picImages);
			this.Controls.Add(this.m_lstResults);
			this.Controls.Add(this.m_btSalvarXML);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.m_lbImage);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Menu = this.mainMenu1;
			this.Name = "Form1";
			this.Text = "DltId Demo C#";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Form1_FormClosing);
			this.Load += new System.EventHandler(this.Form1_Load);
			this.groupBox1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_picImages)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_axDltIdAx4)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_axDltIdDetectAx)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_axDltIdSecurityVerificationAx)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		/// <summary>
		/// ActiveX controls need a single-threaded COM apartment, so Main must keep this attribute.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.EnableVisualStyles();
			Application.DoEvents();
			Application.Run(new Form1());
		}

		/// <summary>
		/// Runs control operation 6. A result of 0 means success; any other value is turned into
		/// text with DLTGetError and shown. The other menu operations follow the same pattern.
		/// </summary>
		private void menuSeleccionarFuente_Click(object sender, System.EventArgs e)
		{
			int res = m_axDltIdAx4.DLTDoOperation(6,1);
			if (res != 0)
			{
				string err = m_axDltIdAx4.DLTGetError(res);
				MessageBox.Show("La operación ha devuelto el error: '" + err + "'", "DltIdDemo");
			}
		}

		/// <summary>
		/// Each registration dialog receives the main control and runs modally, so the main form is
		/// blocked until it closes.
		/// </summary>
		private void menuRegistrarDltId_Click(object sender, System.EventArgs e)
		{
			RegistroDltId dlg = new RegistroDltId(m_axDltIdAx4);
			dlg.ShowDialog();
		}

		private void menuRegistrarDltIdServer_Click(object sender, System.EventArgs e)
		{
			RegistroDltIdServer dlg = new RegistroDltIdServer(m_axDltIdAx4);
			dlg.ShowDialog();
		}

		private void menuTicketsRestaurant_Click(object sender, System.EventArgs e)
		{
			RegistroTicketsRestaurant dlg = new RegistroTicketsRestaurant(m_axDltIdAx4);
			dlg.ShowDialog();		
		}

		/// <summary>
		/// Runs control operation 7 and reports a nonzero result the same way as
		/// menuSeleccionarFuente_Click.
		/// </summary>
		private void menuConfigurarServer_Click(object sender, System.EventArgs e)
		{
			int res = m_axDltIdAx4.DLTDoOperation(7,1);
			if (res != 0)
			{
				string err = m_axDltIdAx4.DLTGetError(res);
				MessageBox.Show("La operación ha devuelto el error: '" + err + "'", "DltIdDemo");
			}		
		}

		/// <summary>
		/// Maps the combo selection to a type code by position: aTiposDoc and m_cbTipoDoc each hold
		/// 14 entries in the same order, so both lists must be edited together. For example,
		/// selecting "Francia" (index 3) sends code 2.
		/// </summary>
		private void m_btDocId_Click(object sender, System.EventArgs e)
		{
			int[] aTiposDoc = {0,3000,1,2,3,4,5,6,7,8,9,10,4000,12};
			Trace.WriteLine("m_axDltIdAx4.DLTGetDocument: start");
		    // The first call passes 1 as the second argument and the follow-up call passes 0.
		    int res = m_axDltIdAx4.DLTGetDocument(aTiposDoc[m_cbTipoDoc.SelectedIndex],1);
			Trace.WriteLine("m_axDltIdAx4.DLTGetDocument: result: " + res.ToString());

			// For a two-sided document, a result of 1 leads to a second call for the other side.
			// That second call's result replaces res and decides the outcome.
			if (res == 1) // has sido digitalizado con exito, pero hay mas documentos pendientes
			{
				// The prompt is shown only when the configuration parameter is exactly "1";
				// otherwise the second read starts at once.
				if ( m_axDltIdAx4.DLTGetParam("CONFIGURACION","mostrar_pantalla_siguiente_cara") == "1")
				{
					MessageBox.Show("Por favor, introduzca la siguiente cara (demo CS)");
				}
            	res = m_axDltIdAx4.DLTGetDocument(aTiposDoc[m_cbTipoDoc.SelectedIndex],0);
				Trace.WriteLine("m_axDltIdAx4.DLTGetDocument: SECOND SIDE result: " + res.ToString());
			}

			// Only negative results count as errors here, so 0 and any positive result both
			// display the recognised data. The passport and cheque handlers instead reject every
			// nonzero result.
			string err = m_axDltIdAx4.DLTGetError(res);
			if (res < 0)
			{
				MessageBox.Show("La operación ha devuelto el error: '" + err + "'", "DltIdDemo");
			}
			else
			{
				ShowResults();
			}
		}

		private void m_btPasaporte_Click(object sender, System.EventArgs e)
		{
		    // Reads a passport using fixed type code 2000, with no second-side step.
		    int res = m_axDltIdAx4.DLTGetDocument(2000,1);
			if (res != 0)
			{
				string err = m_axDltIdAx4.DLTGetError(res);
				MessageBox.Show("La operación ha devuelto el error: '" + err + "'", "DltIdDemo");
			}
			else
			{
				ShowResults();
			}
		}

		private void m_btCheque_Click(object sender, System.EventArgs e)
		{
			// Reads a cheque using fixed type code 4200; otherwise the same as the passport
			// handler.
			int res = m_axDltIdAx4.DLTGetDocument(4200,1);
			if (res != 0)
			{
				string err = m_axDltIdAx4.DLTGetError(res);
				MessageBox.Show("La operación ha devuelto el error: '" + err + "'", "DltIdDemo");
			}
			else
			{
				ShowResults();
			}
		}

		/// <summary>
		/// Builds the file name by plain concatenation: the images folder, the type, "-", the
		/// number and ".xml". The folder value must therefore end with a path separator. The
		/// passport number is used when the type is "P"; otherwise the document number is used, so
		/// type "P" with number "X1" gives "&lt;folder&gt;P-X1.xml".
		/// </summary>
		private void m_btSalvarXML_Click(object sender, System.EventArgs e)
		{
			string path = m_axDltIdAx4.DLTGetParam("CONFIGURACION","carpeta_imagenes");
			path = path + m_axDltIdAx4.DLTGetTipoDocumento() + "-" + (m_axDltIdAx4.DLTGetTipoDocumento()=="P" ? m_axDltIdAx4.DLTGetNumeroPassaporte() : m_axDltIdAx4.DLTGetNumeroDocumento() ) + ".xml";
			// The file is opened with its shell-associated program only after it was written
			// without an exception.
			if (CreateXMLFile(path))
				Process.Start(path);
		}

		/// <summary>
		/// Overwrites the target with an ISO-8859-1 encoded file (append is false). Each non-empty
		/// field becomes one element and empty fields are left out. Returns true on success; on any
		/// exception it shows the message and returns false.
		/// </summary>
		private bool CreateXMLFile(string sourcePath) 
		{
			bool res=true;
			try 
			{
				TextWriter tw = new StreamWriter(sourcePath, false, Encoding.GetEncoding("ISO-8859-1"));
				tw.WriteLine("<?xml version=\"1.0\" encoding=\"ISO-8859-1\" ?> ");
				tw.WriteLine( "<Documento>  " );
				string campo;
				if ( (campo = m_axDltIdAx4.DLTGetTipoDocumento()) != "" )
					tw.WriteLine( "\t<tipo_documento>" + campo + "</tipo_documento>");
				if ( (campo = m_axDltIdAx4.DLTGetNumeroDocumento()) != "" )
					tw.WriteLine( "\t<numero_documento>" + campo + "</numero_documento>");
				if ( (campo = m_axDltIdAx4.DLTGetNumeroPassaporte()) != "" )
					tw.WriteLine( "\t<numero_passaporte>" + campo + "</numero_passaporte>");
				if ( (campo = m_axDltIdAx4.DLTGetNombre()) != "" )
					tw.WriteLine( "\t<nombre>" + campo + "</nombre>");
				if ( (campo = m_axDltIdAx4.DLTGetApellido1()) != "" )
					tw.WriteLine( "\t<apellido1>" + campo + "</apellido1>");
				if ( (campo = m_axDltIdAx4.DLTGetApellido2()) != "" )
					tw.WriteLine( "\t<apellido2>" + campo + "</apellido2>");
				if ( (campo = m_axDltIdAx4.DLTGetLocalidadNacimiento()) != "" )
					tw.WriteLine( "\t<localidad_nacimiento>" + campo + "</localidad_nacimiento>");
				if ( (campo = m_axDltIdAx4.DLTGetProvinciaNacimiento()) != "" )
					tw.WriteLine( "\t<provincia_nacimiento>" + campo + "</provincia_nacimiento>");
				if ( (campo = m_axDltIdAx4.DLTGetHijoDe()) != "" )
					tw.WriteLine( "\t<hijo_de>" + campo + "</hijo_de>");
				if ( (campo = m_axDltIdAx4.DLTGetDomicilio1()) != "" )
					tw.WriteLine( "\t<domicilio1>" + campo + "</domicilio1>");
				if ( (campo = m_axDltIdAx4.DLTGetDomicilio2()) != "" )
					tw.WriteLine( "\t<domicilio2>" + campo + "</domicilio2>");
				if ( (campo = m_axDltIdAx4.DLTGetDomicilio3()) != "" )
					tw.WriteLine( "\t<domicilio3>" + campo + "</domicilio3>");
				if ( (campo = m_axDltIdAx4.DLTGetDomicilio4()) != "" )
					tw.WriteLine( "\t<domicilio4>" + campo + "</domicilio4>");
				if ( (campo = m_axDltIdAx4.DLTGetNumeroSoporte()) != "" )
					tw.WriteLine( "\t<numero_soporte>" + campo + "</numero_soporte>");
				if ( (campo = m_axDltIdAx4.DLTGetFechaNacimiento()) != "" )
					tw.WriteLine( "\t<fecha_nacimiento>" + campo + "</fecha_nacimiento>");
				if ( (campo = m_axDltIdAx4.DLTGetFechaExpedicion()) != "" )
					tw.WriteLine( "\t<fecha_expedicion>" + campo + "</fecha_expedicion>");
				if ( (campo = m_axDltIdAx4.DLTGetFechaValidez()) != "" )
					tw.WriteLine( "\t<fecha_validez>" + campo + "</fecha_validez>");
				if ( (campo = m_axDltIdAx4.DLTGetNacionalidad()) != "" )
					tw.WriteLine( "\t<nacionalidad>" + campo + "</nacionalidad>");
				if ( (campo = m_axDltIdAx4.DLTGetPais()) != "" )
					tw.WriteLine( "\t<pais>" + campo + "</pais>");
				if ( (campo = m_axDltIdAx4.DLTGetSexo()) != "" )
					tw.WriteLine( "\t<sexo>" + campo + "</sexo>");
				if ( (campo = m_axDltIdAx4.DLTGetFicheroFotografia()) != "" )
					tw.WriteLine( "\t<fichero_fotografia>" + campo + "</fichero_fotografia>");
				if ( (campo = m_axDltIdAx4.DLTGetFicheroImagen1()) != "" )
					tw.WriteLine( "\t<fichero_imagen1>" + campo + "</fichero_imagen1>");
				if ( (campo = m_axDltIdAx4.DLTGetFicheroImagen2()) != "" )
					tw.WriteLine( "\t<fichero_imagen2>" + campo + "</fichero_imagen2>");
				// OCRB is the only field written character by character; it escapes only '<' and
				// '>', and every other character passes through unchanged.
				if ( (campo = m_axDltIdAx4.DLTGetOCRB()) != "" )
				{
					tw.Write("<OCRB>");
					for (int i=0; i<campo.Length; i++)
					{
						if (campo[i] == '>')
							tw.Write("&gt;");
						else if (campo[i] == '<')
							tw.Write("&lt;");
						else
							tw.Write(campo[i]);					
					}
					tw.WriteLine("</OCRB>");
				}
				tw.WriteLine( "</Documento>" );

				tw.Close();
			} 
			catch (Exception e) 
			{
				MessageBox.Show("No se ha podido generar el fichero xml (" + e.Message + ")");
				res=false;
			}
			return res;
		}

		/// <summary>
		/// Calls ShowNextImage up to four times (tries 0 to 3), which covers each of the four slots
		/// once. It stops at the first slot that loads an image, so a click skips any empty slots.
		/// </summary>
		private void m_picImages_Click(object sender, System.EventArgs e)
		{
			bool done=false;
			int tries=0;
			while (!done && tries++ < 4) 
				done = ShowNextImage();
		}

		/// <summary>
		/// Tries at most twice, so it skips a single empty slot but can stop on a blank picture
		/// when two slots in a row are empty.
		/// </summary>
		private void m_btNextImg_Click(object sender, System.EventArgs e)
		{
			if (!ShowNextImage())
				ShowNextImage();
		}

		/// <summary>
		/// Rebuilds the list from the control's current getters, adding one line per non-empty
		/// field. Surnames are appended to the name line even when they are empty. The address line
		/// appears if any of the four parts is non-empty and always joins all four with ", ".
		/// </summary>
		private void ShowResults()
		{
			m_lstResults.Items.Clear();
			string val;
			if ( (val = m_axDltIdAx4.DLTGetTipoDocumento()) != "" )
				m_lstResults.Items.Add("-Tipo Documento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetNumeroSoporte()) != "" )
				m_lstResults.Items.Add("-Número Soporte: " + val);
			if ( (val = m_axDltIdAx4.DLTGetNumeroDocumento()) != "" )
				m_lstResults.Items.Add("-Número Documento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetNumeroPassaporte()) != "" )
				m_lstResults.Items.Add("-Número Pasaporte: " + val);
			if ( (val = m_axDltIdAx4.DLTGetNombre()) != "" )
				m_lstResults.Items.Add("-Nombre: " + val + " " 
										+ m_axDltIdAx4.DLTGetApellido1()
										+ " " + m_axDltIdAx4.DLTGetApellido2());
			if ( (val = m_axDltIdAx4.DLTGetLocalidadNacimiento()) != "" )
				m_lstResults.Items.Add("-Localidad Nacimiento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetProvinciaNacimiento()) != "" )
				m_lstResults.Items.Add("-Provincia Nacimiento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetHijoDe()) != "" )
				m_lstResults.Items.Add("-Hijo de: " + val);
			if ( m_axDltIdAx4.DLTGetDomicilio1() != "" || m_axDltIdAx4.DLTGetDomicilio2() != ""  || m_axDltIdAx4.DLTGetDomicilio3() != ""  || m_axDltIdAx4.DLTGetDomicilio4() != "" )
				m_lstResults.Items.Add("-Domicilio: " + m_axDltIdAx4.DLTGetDomicilio1()
										+ ", " + m_axDltIdAx4.DLTGetDomicilio2()
										+ ", " + m_axDltIdAx4.DLTGetDomicilio3()
										+ ", " + m_axDltIdAx4.DLTGetDomicilio4());
			if ( (m_axDltIdAx4.DLTGetCodigoPostal()) != "" )
				m_lstResults.Items.Add("-Codigo Postal: " + m_axDltIdAx4.DLTGetCodigoPostal());
			if ( (val = m_axDltIdAx4.DLTGetFechaNacimiento()) != "" )
				m_lstResults.Items.Add("-Fecha Nacimiento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetFechaExpedicion()) != "" )
				m_lstResults.Items.Add("-Fecha Expedición: " + val);
			if ( (val = m_axDltIdAx4.DLTGetFechaValidez()) != "" )
				m_lstResults.Items.Add("-Fecha Validez: " + val);
			if ( (val = m_axDltIdAx4.DLTGetNacionalidad()) != "" )
				m_lstResults.Items.Add("-Nacionalidad: " + val);
			if ( (val = m_axDltIdAx4.DLTGetPais()) != "" )
				m_lstResults.Items.Add("-País: " + val);
			if ( (val = m_axDltIdAx4.DLTGetSexo()) != "" )
				m_lstResults.Items.Add("-Sexo: " + val);
			// Image values can be embedded base64 data rather than paths, so the list shows at
			// most the first 100 characters; a 5000-character value shows only its first 100.
			if ( (val = m_axDltIdAx4.DLTGetFicheroImagen1()) != "" )
				m_lstResults.Items.Add("-Primera Cara: " + (val.Length>100 ? val.Substring(0,100) : val));
			if ( (val = m_axDltIdAx4.DLTGetFicheroImagen2()) != "" )
				m_lstResults.Items.Add("-Segunda Cara: " + (val.Length>100 ? val.Substring(0,100) : val));
			if ( (val = m_axDltIdAx4.DLTGetFicheroFotografia()) != "" )
				m_lstResults.Items.Add("-Foto: " + (val.Length>100 ? val.Substring(0,100) : val));
            if ((val = m_axDltIdAx4.DLTGetFicheroFirma()) != "")
                m_lstResults.Items.Add("-Firma: " + (val.Length > 100 ? val.Substring(0, 100) : val));
			if ( (val = m_axDltIdAx4.DLTGetOCRB()) != "" )
				m_lstResults.Items.Add("-OCRB: " + val);

			// Resets the cursor so the first side is always shown first after a new result.
			m_currentImage = 0;
			ShowNextImage();		
		}

		/// <summary>
		/// Alternative listing with no support number, postal code or signature, only three address
		/// parts and no truncation of image values. Like ShowResults, it resets the image cursor.
		/// </summary>
		private void ShowResults3()
		{
			m_lstResults.Items.Clear();
			string val;
			if ( (val = m_axDltIdAx4.DLTGetTipoDocumento()) != "" )
				m_lstResults.Items.Add("-Tipo Documento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetNumeroDocumento()) != "" )
				m_lstResults.Items.Add("-Número Documento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetNumeroPassaporte()) != "" )
				m_lstResults.Items.Add("-Número Pasaporte: " + val);
			if ( (val = m_axDltIdAx4.DLTGetNombre()) != "" )
				m_lstResults.Items.Add("-Nombre: " + val + " " 
										+ m_axDltIdAx4.DLTGetApellido1()
										+ " " + m_axDltIdAx4.DLTGetApellido2());
			if ( (val = m_axDltIdAx4.DLTGetLocalidadNacimiento()) != "" )
				m_lstResults.Items.Add("-Localidad Nacimiento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetProvinciaNacimiento()) != "" )
				m_lstResults.Items.Add("-Provincia Nacimiento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetHijoDe()) != "" )
				m_lstResults.Items.Add("-Hijo de: " + val);
			if ( (val = m_axDltIdAx4.DLTGetDomicilio1()) != "" )
				m_lstResults.Items.Add("-Domicilio: " + val
					            + ", " + m_axDltIdAx4.DLTGetDomicilio2()
					            + ", " + m_axDltIdAx4.DLTGetDomicilio3());
			if ( (val = m_axDltIdAx4.DLTGetFechaNacimiento()) != "" )
				m_lstResults.Items.Add("-Fecha Nacimiento: " + val);
			if ( (val = m_axDltIdAx4.DLTGetFechaExpedicion()) != "" )
				m_lstResults.Items.Add("-Fecha Expedición: " + val);
			if ( (val = m_axDltIdAx4.DLTGetFechaValidez()) != "" )
				m_lstResults.Items.Add("-Fecha Validez: " + val);
			if ( (val = m_axDltIdAx4.DLTGetNacionalidad()) != "" )
				m_lstResults.Items.Add("-Nacionalidad: " + val);
			if ( (val = m_axDltIdAx4.DLTGetPais()) != "" )
				m_lstResults.Items.Add("-País: " + val);
			if ( (val = m_axDltIdAx4.DLTGetSexo()) != "" )
				m_lstResults.Items.Add("-Sexo: " + val);
			if ( (val = m_axDltIdAx4.DLTGetFicheroFotografia()) != "" )
				m_lstResults.Items.Add("-Foto: " + val);
			if ( (val = m_axDltIdAx4.DLTGetFicheroImagen1()) != "" )
				m_lstResults.Items.Add("-Primera Cara: " + val);
			if ( (val = m_axDltIdAx4.DLTGetFicheroImagen2()) != "" )
				m_lstResults.Items.Add("-Segunda Cara: " + val);
			if ( (val = m_axDltIdAx4.DLTGetOCRB()) != "" )
				m_lstResults.Items.Add("-OCRB: " + val);
			m_currentImage = 0;
			ShowNextImage();		
		}

		/// <summary>
		/// Picks the getter for the current slot and advances the cursor before loading, so a
		/// failed load still moves to the next slot. Returns true only when an image was set. An
		/// empty value clears the picture and returns false, and any exception is traced and also
		/// returns false.
		/// </summary>
		private bool ShowNextImage()
		{
			bool res=false;
			try 
			{
				string filename="";
				if (m_currentImage == 1)
				{
					filename = m_axDltIdAx4.DLTGetFicheroImagen2();
					m_currentImage = 2;
				}
				else if (m_currentImage == 2)
				{
					filename = m_axDltIdAx4.DLTGetFicheroFotografia();
					m_currentImage = 3;
				}
                else if (m_currentImage == 3)
                {
                    filename = m_axDltIdAx4.DLTGetFicheroFirma();
                    m_currentImage = 0;
                }
				else if (m_currentImage == 0)
				{
					filename = m_axDltIdAx4.DLTGetFicheroImagen1();
					m_currentImage = 1;
				}
			
                if (filename != "")
                {
                    // A value containing "base64" is treated as inline data and decoded by
                    // LoadImage; the label then shows its first 50 characters instead of the whole
                    // string.
                    if (filename.Contains("base64"))
					{
						m_picImages.Image = LoadImage(filename);
						m_lbImage.Text = filename.Substring(0, 50);
					}
					else
					{
                    	// Loading from an in-memory copy of the bytes means the image file is not
                    	// held open after it is shown.
                    	m_picImages.Image = Image.FromStream(new MemoryStream(File.ReadAllBytes(filename)));
						m_lbImage.Text = filename;
					}
					// StretchImage scales every image to the fixed picture box, whatever its
					// aspect ratio.
					m_picImages.SizeMode = PictureBoxSizeMode.StretchImage;
					res=true;
				}
				else
				{
					m_picImages.Image = null;
				}
				
			}
			catch (System.Exception ex)
			{
				Trace.Write("Show next image. Exception cought: " + ex.Message);
			}
			return res;
		}

		/// <summary>
		/// Decodes the text after the first "base64, " separator, which includes the trailing
		/// space. For "data:...;base64, AAAA", only "AAAA" is decoded. A value without that exact
		/// separator makes the [1] index throw, and ShowNextImage's catch turns that into a false
		/// result.
		/// </summary>
		public Image LoadImage(string data)
		{
			using(var ms = new MemoryStream(Convert.FromBase64String(data.Split(new string[]{"base64, "}, StringSplitOptions.None)[1])))
			{
				return Image.FromStream(ms);
			}
		}
    
		/// <summary>
		/// Runs operation 9 on the main control; its result is not checked.
		/// </summary>
		private void menuItemSeleccionarSCard_Click(object sender, System.EventArgs e)
		{
			m_axDltIdAx4.DLTDoOperation(9,1);
		}

		/// <summary>
		/// Reads the chip card into the main control. A nonzero result shows both the general error
		/// text and a fresh DLTGetSCardError reading taken after the failure.
		/// </summary>
		private void buttonTarjetaChip_Click(object sender, System.EventArgs e)
		{
			string err2 = m_axDltIdAx4.DLTGetSCardError();

			int res = m_axDltIdAx4.DLTGetDocumentSCard(0);						
			if (res != 0)
			{
				string err = m_axDltIdAx4.DLTGetError(res);
				string err2a = m_axDltIdAx4.DLTGetSCardError();
				MessageBox.Show("La operación ha devuelto el error: '" + err + "(" + err2a + ")'", "DltIdDemo");
			}
			else
			{
				ShowResults();
			}
		}

		/// <summary>
		/// Shows the verification control's global status followed by the description of every item
		/// whose done flag is 1. Items with any other done value are left out, and any exception is
		/// shown as its message.
		/// </summary>
		private void buttonVerifySecurity_Click(object sender, System.EventArgs e)
		{
			try
			{
				string strRes = "Estado: " + m_axDltIdSecurityVerificationAx.DLTGetGlobalStatus().ToString() + "\r\n\r\n";
				int items = m_axDltIdSecurityVerificationAx.DLTGetVerificationItemsCount();
				for( int i=0; i < items; i++)
				{
					DltIdAx4Lib.DltIdSecurityVerificationItem item = m_axDltIdSecurityVerificationAx.DLTGetVerificationItem(i);
					if (item.done == 1)
					{
						strRes = strRes + " - " + item.statusDescription;
						strRes = strRes + "\r\n";
					}
				}

				MessageBox.Show(strRes);
			}
			catch (System.Exception x)
			{
				MessageBox.Show(x.Message);
			}
		}

		/// <summary>
		/// Requests a live scan (por_fichero 0) with algorithm 2 and no rotated retry. solonumeros
		/// stays 0 from the default struct, so per the field comments tipo_algoritmo applies. Only
		/// a nonzero return is reported.
		/// </summary>
		private void buttonTicketRest_Click(object sender, System.EventArgs e)
		{
			DLT_Cheque_Comida cheque = new DLT_Cheque_Comida();
			
			cheque.por_fichero=0;
			cheque.tipo_algoritmo=2;
			cheque.intentar180=0;

			int resDLT = DLT_CHEQUE_COMIDA(ref cheque);				
			if ( resDLT != 0 )
			{
				MessageBox.Show("Error al procesar ticket restaurant (" + resDLT.ToString() + ")");
			}
		}

		private void m_axDltIdSecurityVerificationAx_Enter(object sender, System.EventArgs e)
		{
		
		}

		private void Form1_Load(object sender, System.EventArgs e)
		{	
		}

		/// <summary>
		/// Starting capture disables the ID and passport buttons. If starting throws, unchecking
		/// the box re-enters this handler on the unchecked branch, which calls
		/// DLTEndDocumentCapture and re-enables both buttons.
		/// </summary>
		private void checkBoxCapturaAuto_CheckedChanged(object sender, System.EventArgs e)
		{
			if (checkBoxCapturaAuto.Checked)
			{
				try
				{
                    m_axDltIdDetectAx.DLTStartDocumentCapture(0);
					m_btDocId.Enabled = false;
					m_btPasaporte.Enabled = false;
				}
				catch (System.Exception ex)
				{
					MessageBox.Show("Exception: " + ex.Message);
					checkBoxCapturaAuto.Checked = false;
				}
			}
			else
			{
				m_axDltIdDetectAx.DLTEndDocumentCapture();
				m_btDocId.Enabled = m_btPasaporte.Enabled = true;
			}
		}

		/// <summary>
		/// A negative result shows the error text. A result of 1 prompts for the other side, reads
		/// it with DLTGetDocument(0,0) on the main control and stores that result back in e.res.
		/// Results are then shown for any non-negative final value, read from m_axDltIdAx4.
		/// </summary>
		private void m_axDltIdDetectAx_OnDocumentCaptured(object sender, AxDltIdAx4Lib._IDltIdEvents_OnDocumentCapturedEvent e)
		{
			if (e.res < 0)
			{
				string err = m_axDltIdAx4.DLTGetError(e.res);
				MessageBox.Show("La operación ha devuelto el error: '" + err + "'", "DltIdDemo");
			}
			else if (e.res == 1)
			{
				MessageBox.Show("Introduzca la siguiente cara");
				e.res = m_axDltIdAx4.DLTGetDocument(0,0);
			}
			if (e.res >= 0)
			{
				ShowResults();
			}
		}

		/// <summary>
		/// Capture is ended only if the box is still checked, and DLTDestroy runs last, after
		/// nothing else will call the main control.
		/// </summary>
		private void Form1_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
            if (checkBoxCapturaAuto.Checked)
            {
                m_axDltIdDetectAx.DLTEndDocumentCapture();
            }
			m_axDltIdAx4.DLTDestroy();
		}

		/// <summary>
		/// Wired to the "Registrar" menu header; the header's submenu items carry the actions.
		/// </summary>
		private void menuItem3_Click(object sender, System.EventArgs e)
		{
		
		}
	}
}
