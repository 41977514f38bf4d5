/*
 * Runs a Windows Forms front end over a hosted ActiveX control that captures identity documents,
 * passports and cheques, then reads each recognised field back through one getter call per field.
 * Capture starts from buttons, menu items or the detection control's capture event; a successful
 * capture always ends in ShowResults. ShowResults lists the non-empty fields, resets the shared
 * image index m_currentImage and shows the first image; the image button and picture click then
 * step that index through four image slots. The save button writes the same fields to an XML file
 * and opens it. A security verification control and a native meal-ticket call each report their
 * results in a message box.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.IO ;
using System.Text ;




namespace DltIdDemoCs
{	public class Form1 : System.Windows.Forms.Form
	{ private enum DLT_Tipo_Cheque_Comida {
			/// <summary>
			/// Values jump in steps of ten, so an int read from the native side maps onto these
			/// names only when it equals one of them exactly.
			/// </summary>
			TCC_DESCONOCIDO = 0,
			TCC_ADIVINAR = 1,							// parametro de entrada para que reconozca el tipo de ticket.
			TCC_SODEXHO = 10,							// SODEXHO PASS
			TCC_CHEQUE_GOURMET = 20,					// CHEQUE GOURMET
			TCC_TICKET_REST = 30,						// TICKET RESTAURANTE
			TCC_CREDIT_RESTAURANT = 40,					// CREDIT RESTAURANT
			TCC_CHEQUE_TABLE = 50,						// SARES CHEQUE TABLE
			TCC_CLUB_VIPS = 60, 						// CLUB VIPS
			TCC_EMPLEADO_VIPS = 70,						// TICKET EMPLEADO VIPS
			TCC_IBERIA = 80,							// CHEQUE IBERIA
			TCC_POPULAR = 90,							// CHEQUE DB EL ARCONSIO DEL POPULAR
		} ;


		/// <summary>
		/// Sequential layout with ANSI characters; field order and the two fixed array sizes set
		/// the byte layout passed to the native call, so reordering or resizing a field changes
		/// what the native side reads.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi)]
		private struct DLT_Cheque_Comida
		{
			public int por_fichero ;
			public int intentar180 ;
			public int solonumeros ;
			public int tipo_algoritmo ;
			public int tickets_restan ;
			/// <summary>
			/// ByValArray with SizeConst makes the array inline, exactly 256 characters, rather
			/// than a pointer.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValArray,SizeConst=256)]
			public char [] archivo;
			public int tipo_cheque ;
			[MarshalAs(UnmanagedType.ByValArray,SizeConst=128)]
			public char [] codigo_linea ;
			public int importe ;


		}




		/// <summary>
		/// Each member is marshalled as a BSTR pointer, so the struct is a plain run of string
		/// pointers in declaration order.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi)]
		private struct DLT_ID_Doc2
		{
			[MarshalAs(UnmanagedType.BStr)]public string numero_documento ;
			[MarshalAs(UnmanagedType.BStr)]public string numero_passaporte ;
			[MarshalAs(UnmanagedType.BStr)]public string tipo_documento;
			[MarshalAs(UnmanagedType.BStr)]public string apellido1 ;
			[MarshalAs(UnmanagedType.BStr)]public string apellido2 ;
			[MarshalAs(UnmanagedType.BStr)]public string nombre ;
			[MarshalAs(UnmanagedType.BStr)]public string sexo ;
			[MarshalAs(UnmanagedType.BStr)]public string pais ;
			[MarshalAs(UnmanagedType.BStr)]public string nacionalidad ;
			[MarshalAs(UnmanagedType.BStr)]public string domicilio1 ;
			[MarshalAs(UnmanagedType.BStr)]public string domicilio2 ;
			[MarshalAs(UnmanagedType.BStr)]public string domicilio3 ;
			[MarshalAs(UnmanagedType.BStr)]public string localidad_nacimiento ;
			[MarshalAs(UnmanagedType.BStr)]public string provincia_nacimiento ;
			[MarshalAs(UnmanagedType.BStr)]public string hijo_de ;
			[MarshalAs(UnmanagedType.BStr)]public string fecha_nacimiento ;
			[MarshalAs(UnmanagedType.BStr)]public string fecha_validez ;
			[MarshalAs(UnmanagedType.BStr)]public string fecha_expedicion ;
			[MarshalAs(UnmanagedType.BStr)]public string OCRB ;
			[MarshalAs(UnmanagedType.BStr)]public string fichero_imagen1 ;
			[MarshalAs(UnmanagedType.BStr)]public string fichero_imagen2 ;
			[MarshalAs(UnmanagedType.BStr)]public string fichero_fotografia ;
			[MarshalAs(UnmanagedType.BStr)]public string fichero_firma ;
		};

		/// <summary>
		/// The W and A entry points share the struct; the A declaration adds CharSet.Ansi, which
		/// affects only non-BSTR text, since every member here is marked BStr explicitly.
		/// </summary>
		[DllImport("DLT_id", EntryPoint="DLT_GET_DOCUMENT2W")]
		 static extern int DLT_GET_DOCUMENT2W( int tipoDoc, ref DLT_ID_Doc2 doc2 ) ;

		[DllImport("DLT_id", EntryPoint="DLT_GET_DOCUMENT2A", CharSet=CharSet.Ansi)]
		 static extern int DLT_GET_DOCUMENT2A( int tipoDoc, ref DLT_ID_Doc2 doc2 ) ;


		[DllImport("DLT_id", EntryPoint="DLT_REGISTER_PRODUCT_ONLINE", CharSet=CharSet.Ansi)]
		private static extern int DLT_REGISTER_PRODUCT_ONLINE(int  op ) ;

		/// <summary>
		/// The struct goes by ref, so whatever the native code writes into it is copied back into
		/// the caller's variable.
		/// </summary>
		[DllImport("DLT_id_rest", EntryPoint="DLT_CHEQUE_COMIDA", CharSet=CharSet.Ansi)]
		static extern int DLT_CHEQUE_COMIDA( ref DLT_Cheque_Comida c ) ;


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
		/// Index of the next image slot to show: 0 first side, 1 second side, 2 photo, 3 signature;
		/// ShowResults sets it to 0 and ShowNextImage advances it.
		/// </summary>
		private int m_currentImage;
		private System.Windows.Forms.Button m_btNextImg;
		private System.Windows.Forms.Label m_lbImage;
		private System.Windows.Forms.MenuItem menuItem2;
		private System.Windows.Forms.MenuItem menuItem4;
		private System.Windows.Forms.Button buttonTarjetaChip;
		/// <summary>
		/// Main capture control; every field getter, error text lookup and capture call in this
		/// form goes through this one instance.
		/// </summary>
		private AxDltIdAx4Lib.AxDltIdAx m_axDltIdAx4;
		private System.Windows.Forms.Button buttonVerifySecurity;
		private System.Windows.Forms.Button buttonTicketRest;
		/// <summary>
		/// Raises OnDocumentCaptured while automatic capture is running; its results are still read
		/// back through m_axDltIdAx4.
		/// </summary>
		private AxDltIdAx4Lib.AxDltIdDetectAx m_axDltIdDetectAx;
		private AxDltIdAx4Lib.AxDltIdSecurityVerificationAx m_axDltIdSecurityVerificationAx;
		private System.Windows.Forms.CheckBox checkBoxCapturaAuto;
		


		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Trace lines before and after InitializeComponent show in the trace output whether
		/// creating the hosted controls finished.
		/// </summary>
		public Form1()
		{	Trace.WriteLine( "Form1:InitializeComponent");
			
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			

			Trace.WriteLine( "Form1:InitializeComponent: done");
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only on an explicit Dispose are the managed components released; finalizer calls
			// skip straight to the base class.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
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
			this.m_axDltIdAx4.Location = new System.Drawing.Point(89, 368);
			this.m_axDltIdAx4.Name = "m_axDltIdAx4";
			this.m_axDltIdAx4.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("m_axDltIdAx4.OcxState")));
			this.m_axDltIdAx4.Size = new System.Drawing.Size(90, 25);
			this.m_axDltIdAx4.TabIndex = 10;
			this.m_axDltIdAx4.Visible = false;
			// 
			// m_axDltIdDetectAx
			// 
			this.m_axDltIdDetectAx.Enabled = true;
			this.m_axDltIdDetectAx.Location = new System.Drawing.Point(201, 370);
			this.m_axDltIdDetectAx.Name = "m_axDltIdDetectAx";
			this.m_axDltIdDetectAx.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("m_axDltIdDetectAx.OcxState")));
			this.m_axDltIdDetectAx.Size = new System.Drawing.Size(94, 33);
			this.m_axDltIdDetectAx.TabIndex = 11;
			this.m_axDltIdDetectAx.Visible = false;
			this.m_axDltIdDetectAx.OnDocumentCaptured += new AxDltIdAx4Lib._IDltIdEvents_OnDocumentCapturedEventHandler(this.m_axDltIdDetectAx_OnDocumentCaptured);
			// 
			// m_axDltIdSecurityVerificationAx
			// 
			this.m_axDltIdSecurityVerificationAx.Enabled = true;
			this.m_axDltIdSecurityVerificationAx.Location = new System.Drawing.Point(323, 373);
			this.m_axDltIdSecurityVerificationAx.Name = "m_axDltIdSecurityVerificationAx";
			this.m_axDltIdSecurityVerificationAx.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("m_axDltIdSecurityVerificationAx.OcxState")));
			this.m_axDltIdSecurityVerificationAx.Size = new System.Drawing.Size(182, 29);
			this.m_axDltIdSecurityVerificationAx.TabIndex = 12;
			this.m_axDltIdSecurityVerificationAx.Visible = false;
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
			this.Load += new System.EventHandler(this.Form1_Load);
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Form1_FormClosing);
			this.groupBox1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_picImages)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_axDltIdAx4)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_axDltIdDetectAx)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_axDltIdSecurityVerificationAx)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// STAThread on Main is what lets the form host the ActiveX controls, which need a
			// single-threaded apartment.
			System.Windows.Forms.Application.EnableVisualStyles() ;
			System.Windows.Forms.Application.DoEvents();
			System.Windows.Forms.Application.Run(new Form1());
		}

		private void menuSeleccionarFuente_Click(
		    object sender, System.EventArgs e)
		{
			// Same pattern as the other handlers: any nonzero code is turned into text by
			// DLTGetError and shown, and nothing else happens.
			int res = m_axDltIdAx4.DLTDoOperation(6, 1) ;
			if( res != 0 )
			{
		  String errorMsg = m_axDltIdAx4.DLTGetError(res) ;
			  System.Windows.Forms.MessageBox.Show("La operación ha devuelto el error: '"+errorMsg+"'", "DltIdDemo");
			  return ;
			}
		}

		

		private void menuRegistrarDltId_Click(object sender, System.EventArgs e)
		{
			// The dialog receives the form's own control instance, so it acts on the same object
			// the rest of the form uses; ShowDialog blocks until it closes.
			RegistroDltId reg = new RegistroDltId( m_axDltIdAx4) ;
			reg.ShowDialog() ;
		}

		private void menuRegistrarDltIdServer_Click(object sender, System.EventArgs e)
		{
			RegistroDltIdServer reg = new RegistroDltIdServer( m_axDltIdAx4) ;
			reg.ShowDialog() ;
		}

		private void menuTicketsRestaurant_Click(object sender, System.EventArgs e)
		{
			RegistroTicketsRestaurant reg = new RegistroTicketsRestaurant( m_axDltIdAx4) ;
			reg.ShowDialog() ;
		}

		private void menuConfigurarServer_Click(object sender, System.EventArgs e)
		{
			// Same call as the scanner-source menu but with a different operation code; the second
			// argument is 1 in both.
			int res = m_axDltIdAx4.DLTDoOperation(7, 1) ;
			if( res != 0 )
			{
		String errorMsg = m_axDltIdAx4.DLTGetError(res) ;
			System.Windows.Forms.MessageBox.Show("La operación ha devuelto el error: '"+errorMsg+"'", "DltIdDemo");
			return ;
			}
		}
		

		private void m_btDocId_Click(object sender, System.EventArgs e)
		{
			// Maps the combo index to the type code passed to DLTGetDocument, so this array must
			// keep exactly the 14 combo items in the same order; for example index 1 ("Imagen")
			// gives 3000 and index 12 gives 4000.
			int []TipoDoc = { 0, 3000, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 4000, 12} ;
			Trace.WriteLine("m_axDltIdAx4.DLTGetDocument: start") ;
			int res = m_axDltIdAx4.DLTGetDocument( TipoDoc[m_cbTipoDoc.SelectedIndex], 1) ;
			Trace.WriteLine("m_axDltIdAx4.DLTGetDocument: result: " + res ) ;
			// A result of 1 is treated as a request for the other side: the user is optionally
			// prompted, depending on the configuration parameter, and a second call with last
			// argument 0 reads it.
			if( res == 1 )
			{	if( m_axDltIdAx4.DLTGetParam( "CONFIGURACION", "mostrar_pantalla_siguiente_cara") == "1" )
			    {   System.Windows.Forms.MessageBox.Show("Por favor, introduzca la siguiente cara (demo CS)" ) ;
			    }
				
				// prueba: suponemos que la primera cara ha sido rectificada
				// por la aplicación del usuario y que acaba de introducir la segunda cara

				res = m_axDltIdAx4.DLTGetDocument( TipoDoc[m_cbTipoDoc.SelectedIndex], 0) ;
				
				Trace.WriteLine("m_axDltIdAx4.DLTGetDocument: SECOND SIDE result: " + res ) ;
			}

			// Only negative codes count as errors here, so a positive result, including a 1 left
			// by the second call, still reaches ShowResults; the passport and cheque buttons
			// instead reject any nonzero code.
			if(res < 0)
			{
		    String errorMsg = m_axDltIdAx4.DLTGetError(res) ;
				System.Windows.Forms.MessageBox.Show("La operación ha devuelto el error: '"+errorMsg+"'", "DltIdDemo");
				return ;
			}
			{
				ShowResults() ;
			}
			
			
		}

		private void m_btPasaporte_Click(object sender, System.EventArgs e)
		{
			 // Fixed type code with a single call; no second-side handling as in the identity
			 // document button.
			 int res = m_axDltIdAx4.DLTGetDocument(  2000, 1) ;
			if(res != 0)
			{
			    String errorMsg = m_axDltIdAx4.DLTGetError(res) ;
				System.Windows.Forms.MessageBox.Show("La operación ha devuelto el error: '"+errorMsg+"'", "DltIdDemo");
				return ;
			}
			ShowResults() ;
		}

		private void m_btCheque_Click(object sender, System.EventArgs e)
		{
			int res = m_axDltIdAx4.DLTGetDocument(  4200, 1) ;
			if(res != 0)
			{
			    String errorMsg = m_axDltIdAx4.DLTGetError(res) ;
				System.Windows.Forms.MessageBox.Show("La operación ha devuelto el error: '"+errorMsg+"'", "DltIdDemo");
				return ;
			}
			ShowResults() ;
		}

		private void m_btSalvarXML_Click(object sender, System.EventArgs e)
		{
		   // The path is built by plain concatenation, so the folder parameter must end with a
		   // separator; for example folder "img\", type "P" and passport "X1" give "img\P-X1.xml".
		   String saveDir = m_axDltIdAx4.DLTGetParam( "CONFIGURACION", "carpeta_imagenes") ;
			
		    // Type "P" picks the passport number for the name; any other type uses the document
		    // number.
		    saveDir = saveDir + m_axDltIdAx4.DLTGetTipoDocumento() + "-" +
			 (m_axDltIdAx4.DLTGetTipoDocumento()=="P"? m_axDltIdAx4.DLTGetNumeroPassaporte():m_axDltIdAx4.DLTGetNumeroDocumento()) + ".xml" ;

			 // guardar los datos en un fichero
			  if( CreateXMLFile( saveDir) )
			  {
				  // execute xml file
				  System.Diagnostics.Process.Start(saveDir) ;
			  }
		}

		/// <summary>
		/// Returns true only when the whole file was written; on any exception the message is shown
		/// and false stops the caller from opening the file.
		/// </summary>
		private bool CreateXMLFile( String sourcePath)
		{
			bool ret = true ;
			String val ;

			try
			{
			// The encoding given here must match the ISO-8859-1 declared in the header line below,
			// or accented characters would be misread.
			TextWriter tw = new StreamWriter(sourcePath, false, Encoding.GetEncoding("ISO-8859-1"));
			tw.WriteLine("<?xml version=\"1.0\" encoding=\"ISO-8859-1\" ?> ");
			tw.WriteLine("<Documento>  ");

		    // Each field becomes an element only when its getter returns non-empty text, so absent
		    // fields leave no empty tags; these values are written without escaping.
		    if( (val = m_axDltIdAx4.DLTGetTipoDocumento() ) != "" )
	        		tw.WriteLine( "\t<tipo_documento>"+val+"</tipo_documento>") ;
		    if( (val = m_axDltIdAx4.DLTGetNumeroDocumento()) != "" ) 
	        		tw.WriteLine( "\t<numero_documento>"+val+"</numero_documento>") ;
		    if( (val = m_axDltIdAx4.DLTGetNumeroPassaporte()) != "" )
		        		tw.WriteLine( "\t<numero_passaporte>"+val+"</numero_passaporte>") ;

		    if( (val =  m_axDltIdAx4.DLTGetNombre()) != "" )
			    		tw.WriteLine( "\t<nombre>"+val+"</nombre>") ;
		    if( (val = m_axDltIdAx4.DLTGetApellido1()) != "" )
			     		tw.WriteLine( "\t<apellido1>"+val+"</apellido1>") ;
		    if( (val = m_axDltIdAx4.DLTGetApellido2()) != "" )
			    		tw.WriteLine( "\t<apellido2>"+val+"</apellido2>") ;
		    if( (val = m_axDltIdAx4.DLTGetLocalidadNacimiento()) != "" )
				    	tw.WriteLine( "\t<localidad_nacimiento>"+val+"</localidad_nacimiento>") ;
		    if( (val = m_axDltIdAx4.DLTGetProvinciaNacimiento()) != "" ) 
					    tw.WriteLine( "\t<provincia_nacimiento>"+val+"</provincia_nacimiento>") ;
		    if( (val = m_axDltIdAx4.DLTGetHijoDe()) != "" )
					    tw.WriteLine( "\t<hijo_de>"+val+"</hijo_de>") ;
		    if( (val = m_axDltIdAx4.DLTGetDomicilio1()) != "" )
					    tw.WriteLine( "\t<domicilio1>"+val+"</domicilio1>") ;
		    if( (val = m_axDltIdAx4.DLTGetDomicilio2()) != "" )
						tw.WriteLine( "\t<domicilio2>"+val+"</domicilio2>") ;
			if( (val = m_axDltIdAx4.DLTGetDomicilio3()) != "" ) 
    						tw.WriteLine( "\t<domicilio3>"+val+"</domicilio3>") ;
			if( (val = m_axDltIdAx4.DLTGetFechaNacimiento())!= "" )
						    tw.WriteLine( "\t<fecha_nacimiento>"+val+"</fecha_nacimiento>") ;

			if( (val = m_axDltIdAx4.DLTGetFechaExpedicion()) != "" ) 
				    		tw.WriteLine( "\t<fecha_expedicion>"+val+"</fecha_expedicion>") ;

			if( (val = m_axDltIdAx4.DLTGetFechaValidez()) != "" ) 
    						tw.WriteLine( "\t<fecha_validez>"+val+"</fecha_validez>") ;

		    if( ( val = m_axDltIdAx4.DLTGetNacionalidad()) != "" )
				    tw.WriteLine( "\t<nacionalidad>"+val+"</nacionalidad>") ;
			if( (val = m_axDltIdAx4.DLTGetPais())  != "" )
					tw.WriteLine( "\t<pais>"+val+"</pais>") ;
			if( (val = m_axDltIdAx4.DLTGetSexo()) != "" )
					tw.WriteLine( "\t<sexo>"+val+"</sexo>") ;

		    if( (val = m_axDltIdAx4.DLTGetFicheroFotografia())  != "" )
					tw.WriteLine( "\t<fichero_fotografia>"+val+"</fichero_fotografia>") ;
		    if( (val = m_axDltIdAx4.DLTGetFicheroImagen1() ) != "" ) 
				     tw.WriteLine( "\t<fichero_imagen1>"+val+"</fichero_imagen1>") ;
			if( (val = m_axDltIdAx4.DLTGetFicheroImagen2()) != "" ) 
				    tw.WriteLine( "\t<fichero_imagen2>"+val+"</fichero_imagen2>") ;

			// necesario que obtenga los caracteres uno a uno con el indice para no confundir
			// el separador < que se podría considerar el principio y final de un tag

			if( (val = m_axDltIdAx4.DLTGetOCRB()) != "" )
				{	char c ;
				    tw.Write( "<OCRB>" ) ;

					// Only the OCRB text is escaped, and only its angle brackets; for example
					// "A<<B" is written as "A&lt;&lt;B".
					for( int i = 0; i< val.Length; i++ )
					{   c = val[i] ;
						if(  c == '>' )
						     tw.Write("&gt;") ;
						else if( c == '<' )
						     tw.Write("&lt;") ;
						else tw.Write( c );						
				    }
				    tw.WriteLine("</OCRB>");
				}

			// fin de fichero

			tw.WriteLine("</Documento>");
			tw.Close();

			}
			catch( Exception e )
			{
			    System.Windows.Forms.MessageBox.Show("No se ha podido generar el fichero xml (" + e.Message +")") ;
				ret = false ;
			}

			return ret ;
		}

		private void m_picImages_Click(object sender, System.EventArgs e)
		{
			bool ret = false;
			int tries = 0;
			// The condition tries++ < 4 allows at most four calls, one full pass through the four
			// image slots, stopping at the first slot that shows an image.
			while( !ret && tries++ < 4 )
			    ret = ShowNextImage() ;
		}

		private void m_btNextImg_Click(object sender, System.EventArgs e)
		{

			// A second call is made only when the first slot was empty, so at most two slots are
			// skipped per click.
			bool res = ShowNextImage() ;
			if( !res ) ShowNextImage() ;
		}

		// mostrar los resultados en la lista
		private void ShowResults()
		{
			// mostrar resultados OPERACION OK
		    m_lstResults.Items.Clear() ;
		    String s ;

			// Entries are added only for non-empty values, so the list length varies with the
			// document read.
			if( ( s = m_axDltIdAx4.DLTGetTipoDocumento()) != ""  )
					 m_lstResults.Items.Add( "-Tipo Documento: "+s) ;
			if( (s = m_axDltIdAx4.DLTGetNumeroDocumento()) != ""  )
					 m_lstResults.Items.Add( "-Número Documento: "+s) ;
		    if( (s = m_axDltIdAx4.DLTGetNumeroPassaporte()) != ""  )
					 m_lstResults.Items.Add( "-Número Pasaporte: "+s) ;

		    // Surnames are appended only when a first name exists; empty surnames still add their
		    // separating spaces.
		    if( (s = m_axDltIdAx4.DLTGetNombre()) != ""  )
					 m_lstResults.Items.Add( "-Nombre: "+s +" "+ 
					 m_axDltIdAx4.DLTGetApellido1() + " " + m_axDltIdAx4.DLTGetApellido2()) ;

		    if( (s = m_axDltIdAx4.DLTGetLocalidadNacimiento()) != ""  )
					 m_lstResults.Items.Add( "-Localidad Nacimiento: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetProvinciaNacimiento()) != ""  )
					 m_lstResults.Items.Add( "-Provincia Nacimiento: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetHijoDe()) != ""  )
					 m_lstResults.Items.Add( "-Hijo de: "+s) ;

		    // Address lines two and three are joined with ", " even when empty, so a one-line
		    // address ends in ", , ".
		    if( (s = m_axDltIdAx4.DLTGetDomicilio1()) != ""  )
					 m_lstResults.Items.Add( "-Domicilio: "+s + ", " + 
						 m_axDltIdAx4.DLTGetDomicilio2() + ", " + m_axDltIdAx4.DLTGetDomicilio3()) ;

		    if( (s = m_axDltIdAx4.DLTGetFechaNacimiento()) != ""  )
					 m_lstResults.Items.Add( "-Fecha Nacimiento: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetFechaExpedicion()) != ""  )
					 m_lstResults.Items.Add( "-Fecha Expedición: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetFechaValidez()) != ""  )
					 m_lstResults.Items.Add( "-Fecha Validez: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetNacionalidad()) != ""  )
					 m_lstResults.Items.Add( "-Nacionalidad: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetPais()) != ""  )
					 m_lstResults.Items.Add( "-País: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetSexo()) != ""  )
					 m_lstResults.Items.Add( "-Sexo: "+s) ;

		    // Image values can hold inline base64 data, not only a file path, so they are cut to
		    // 100 characters to keep list entries readable.
		    if( (s = m_axDltIdAx4.DLTGetFicheroImagen1()) != ""  )
					 m_lstResults.Items.Add( "-Primera Cara: "
					 +(s.Length>100? s.Substring(0,100):s)) ;

	       if( (s = m_axDltIdAx4.DLTGetFicheroImagen2()) != ""  )
					 m_lstResults.Items.Add( "-Segunda Cara: "+
					 (s.Length>100? s.Substring(0,100):s)) ;

		    if( (s = m_axDltIdAx4.DLTGetFicheroFotografia()) != ""  )		
					 m_lstResults.Items.Add( "-Foto: "+
					 (s.Length>100? s.Substring(0,100):s)) ;

		    if( (s = m_axDltIdAx4.DLTGetFicheroFirma()) != "")
					 m_lstResults.Items.Add( "-Firma: "+
					 (s.Length>100? s.Substring(0,100):s)) ;

		    if( (s = m_axDltIdAx4.DLTGetOCRB()) != "" )
					 m_lstResults.Items.Add( "-OCRB: "+s) ;

			// The list has to be filled before the index reset, since ShowNextImage then starts
			// again at the first side.
			m_currentImage = 0;
			ShowNextImage() ;
		}


		/// <summary>
		/// Same as ShowResults except the image values are not truncated, the photo is listed
		/// before the two sides and no signature entry is added.
		/// </summary>
		private void ShowResults3()
		{
			// mostrar resultados OPERACION OK
		    m_lstResults.Items.Clear() ;
		    String s ;

			if( ( s = m_axDltIdAx4.DLTGetTipoDocumento()) != ""  )
					 m_lstResults.Items.Add( "-Tipo Documento: "+s) ;
			if( (s = m_axDltIdAx4.DLTGetNumeroDocumento()) != ""  )
					 m_lstResults.Items.Add( "-Número Documento: "+s) ;
		    if( (s = m_axDltIdAx4.DLTGetNumeroPassaporte()) != ""  )
					 m_lstResults.Items.Add( "-Número Pasaporte: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetNombre()) != ""  )
					 m_lstResults.Items.Add( "-Nombre: "+s +" "+ 
					 m_axDltIdAx4.DLTGetApellido1() + " " + m_axDltIdAx4.DLTGetApellido2()) ;

		    if( (s = m_axDltIdAx4.DLTGetLocalidadNacimiento()) != ""  )
					 m_lstResults.Items.Add( "-Localidad Nacimiento: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetProvinciaNacimiento()) != ""  )
					 m_lstResults.Items.Add( "-Provincia Nacimiento: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetHijoDe()) != ""  )
					 m_lstResults.Items.Add( "-Hijo de: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetDomicilio1()) != ""  )
					 m_lstResults.Items.Add( "-Domicilio: "+s + ", " + 
						 m_axDltIdAx4.DLTGetDomicilio2() + ", " + m_axDltIdAx4.DLTGetDomicilio3()) ;

		    if( (s = m_axDltIdAx4.DLTGetFechaNacimiento()) != ""  )
					 m_lstResults.Items.Add( "-Fecha Nacimiento: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetFechaExpedicion()) != ""  )
					 m_lstResults.Items.Add( "-Fecha Expedición: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetFechaValidez()) != ""  )
					 m_lstResults.Items.Add( "-Fecha Validez: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetNacionalidad()) != ""  )
					 m_lstResults.Items.Add( "-Nacionalidad: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetPais()) != ""  )
					 m_lstResults.Items.Add( "-País: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetSexo()) != ""  )
					 m_lstResults.Items.Add( "-Sexo: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetFicheroFotografia()) != ""  )		
					 m_lstResults.Items.Add( "-Foto: "+s) ;

		    if( (s = m_axDltIdAx4.DLTGetFicheroImagen1()) != ""  )
					 m_lstResults.Items.Add( "-Primera Cara: "+s) ;

	       if( (s = m_axDltIdAx4.DLTGetFicheroImagen2()) != ""  )
					 m_lstResults.Items.Add( "-Segunda Cara: "+s) ;


		    if( (s = m_axDltIdAx4.DLTGetOCRB()) != "" )
					 m_lstResults.Items.Add( "-OCRB: "+s) ;

			m_currentImage = 0;
			ShowNextImage() ;
		}

		// retorna false si no se ha podido ver ninguna imagen
		private bool ShowNextImage()
		{
			bool ret = false ;
			try
			{
			String s = "" ;

			// The index is advanced before the image is loaded, so an empty slot or a load failure
			// still moves on and the next call tries the following slot.
			if( m_currentImage == 1)
			{	s = m_axDltIdAx4.DLTGetFicheroImagen2() ;
				m_currentImage = 2 ;
			}
			else if( m_currentImage == 2 )
			{	s = m_axDltIdAx4.DLTGetFicheroFotografia() ;
				m_currentImage = 3 ;
			}
			else if( m_currentImage == 3 )
			{   s = m_axDltIdAx4.DLTGetFicheroFirma() ;
				m_currentImage = 0 ;
			}
			else if( m_currentImage == 0 )
			{	s = m_axDltIdAx4.DLTGetFicheroImagen1() ;
				m_currentImage = 1 ;
			}

			if( s != "" )
			{	if( s.Contains("base64") )
				{
					m_picImages.Image = LoadImage( s) ;
					m_lbImage.Text = s.Substring( 0, 50) ;
				} else
				{
					// Reading the bytes first means the image is decoded from memory rather than
					// from an open file.
					m_picImages.Image = Image.FromStream( new MemoryStream(File.ReadAllBytes(s))) ;
					m_lbImage.Text = s ;
				}
				m_picImages.SizeMode = PictureBoxSizeMode.StretchImage ;
				ret = true ;
			}
			else m_picImages.Image = null ;
			}
			catch( Exception ex)
			{
				// Any load failure is only traced; ret stays false and the picture box keeps its
				// previous image.
				Trace.Write( "Show next image. Exception cought: "+ ex.Message);
			}
			return ret ;
		}

		public Image LoadImage(string data)
		{
			// Takes the text after the first "base64, " separator, including the space, as the
			// base64 payload; for example "x;base64, QUJD" yields "QUJD".
			string[] str = data.Split(new string[] { "base64, " }, StringSplitOptions.None);
			byte[] imageBytes = Convert.FromBase64String(str[1]);
			Image img;
			using (MemoryStream ms = new MemoryStream(imageBytes))
			using (Image tmp = Image.FromStream(ms))
			{
				// An image made with Image.FromStream needs its stream kept open, so it is copied
				// into a new Bitmap before the stream and the temporary image are disposed.
				img = new Bitmap(tmp);
			}
			return img;
		}

		private void menuItemSeleccionarSCard_Click(object sender, System.EventArgs e)
		{
			m_axDltIdAx4.DLTDoOperation(9, 1) ;
		}

		private void buttonTarjetaChip_Click(object sender, System.EventArgs e)
		{
			// seleccionar tarjeta por defecto
			m_axDltIdAx4.DLTGetSCardError() ;
			// On failure the general error text and the smart-card error text are shown together
			// as "general(card)".
			int res = m_axDltIdAx4.DLTGetDocumentSCard( 0) ;
			if(res != 0)
			{
		    String errorMsg = m_axDltIdAx4.DLTGetError(res) ;
				String errorMsg2 = m_axDltIdAx4.DLTGetSCardError() ;
				System.Windows.Forms.MessageBox.Show("La operación ha devuelto el error: '"+errorMsg+"("+errorMsg2+")'", "DltIdDemo");
				return ;
			}
			ShowResults() ;
		}

		private void buttonVerifySecurity_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Collects the global status, then only the items whose done field is 1; skipped
				// items add nothing to the message.
				String res = "Estado: " + m_axDltIdSecurityVerificationAx.DLTGetGlobalStatus() + "\r\n\r\n";
				int vc = m_axDltIdSecurityVerificationAx.DLTGetVerificationItemsCount();
				for( int i = 0 ; i < vc ; i++)
				{	DltIdAx4Lib.DltIdSecurityVerificationItem item = m_axDltIdSecurityVerificationAx.DLTGetVerificationItem( i);
					// Items are fetched by index from 0 up to the reported count, so the count
					// must be read before the loop.
					if( item.done == 1 )
					{
						res += " - " + item.statusDescription ;
						res += "\r\n" ;
					}
				}
				System.Windows.Forms.MessageBox.Show( res);
			}
			catch( Exception ex)
			{
				System.Windows.Forms.MessageBox.Show( ex.Message);
			}
		}

		private void buttonTicketRest_Click(object sender, System.EventArgs e)
		{
			// A new struct starts with zero integers and null arrays; only three fields are set
			// before the call.
			DLT_Cheque_Comida dltcc = new DLT_Cheque_Comida();
			dltcc.por_fichero = 0;
			dltcc.tipo_algoritmo = 2;
			dltcc.intentar180 = 0;
			int res = DLT_CHEQUE_COMIDA( ref dltcc);
			// Only a nonzero code is reported; on success the struct's returned fields are not
			// displayed.
			if( res != 0 )
			{
				System.Windows.Forms.MessageBox.Show( "Error al procesar ticket restaurant (" + res + ")");
			}
		}

		private void m_axDltIdSecurityVerificationAx_Enter(object sender, System.EventArgs e)
		{

		}

		private void Form1_Load(object sender, EventArgs e)
		{
		}

		private void checkBoxCapturaAuto_CheckedChanged(object sender, EventArgs e)
		{
			if( checkBoxCapturaAuto.Checked )
			{
				try
				{
					// While automatic capture runs, the identity and passport buttons are disabled
					// so a manual capture cannot start at the same time; the cheque and other
					// buttons stay enabled.
					m_axDltIdDetectAx.DLTStartDocumentCapture( 0 );
					m_btDocId.Enabled = false;
					m_btPasaporte.Enabled = false;
				}
				catch( Exception ex )
				{
					MessageBox.Show( "Exception: " + ex.Message );
					// Unchecking here raises CheckedChanged again, which runs the else branch: it
					// ends capture and re-enables both buttons.
					checkBoxCapturaAuto.Checked = false;
				}
			}
			else
			{
				m_axDltIdDetectAx.DLTEndDocumentCapture();
				m_btDocId.Enabled = m_btPasaporte.Enabled = true;
			}
		}

		private void m_axDltIdDetectAx_OnDocumentCaptured(object sender, AxDltIdAx4Lib._IDltIdEvents_OnDocumentCapturedEvent e)
		{
			// The event's result code follows the same rules as DLTGetDocument: negative is an
			// error, and 1 asks for the second side.
			if( e.res < 0 )
			{
				String errorMsg = m_axDltIdAx4.DLTGetError( e.res);
				MessageBox.Show("La operación ha devuelto el error: '"+errorMsg+"'", "DltIdDemo");
			}
			else if( e.res == 1 )
			{	MessageBox.Show("Introduzca la siguiente cara");
				// The second side is read with type code 0 and last argument 0, and its result
				// replaces e.res so the check below covers both steps.
				e.res = m_axDltIdAx4.DLTGetDocument( 0, 0) ;
			}
			// A negative result from the second read only skips the display, without an error
			// message.
			if( e.res >= 0 )
			{
				ShowResults();
			}
		}

		private void Form1_FormClosing(object sender, FormClosingEventArgs e)
		{
			// Capture is ended only if it was started, and before DLTDestroy, which is the last
			// call made on the main control.
			if( checkBoxCapturaAuto.Checked )
			{
				m_axDltIdDetectAx.DLTEndDocumentCapture();
			}
			m_axDltIdAx4.DLTDestroy();
		}

		private void menuItem3_Click(object sender, EventArgs e)
		{

		}
}

}
