/*
 * Shows how many restaurant tickets are available and registers a new key, through an ActiveX
 * control that the caller passes in. The Load handler and the Registrar button both call
 * DLTRegisterProductEx with first argument 2. Load passes an empty string and shows the returned
 * number as the count. Registrar passes the typed key, treats 0 as failure and any other value as
 * the new count, then closes the form.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using AxDltIdAx4Lib;

namespace DltIdDemoCs
{
	/// <summary>
	/// Descripción breve de RegistroTicketsRestaurant.
	/// </summary>
	public class RegistroTicketsRestaurant : System.Windows.Forms.Form
	{
		/// <summary>
		/// Supplied by the caller through the constructor; Dispose does not dispose it.
		/// </summary>
		private AxDltIdAx4Lib.AxDltIdAx m_DLTId;		///Interfaz al control

		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label m_lbInstalados;
		private System.Windows.Forms.Label label3;
		/// <summary>
		/// Multiline, so a key pasted over several lines keeps its line breaks when it is passed to
		/// the control.
		/// </summary>
		private System.Windows.Forms.TextBox m_tbCodigo;
		private System.Windows.Forms.Button m_btRegistrar;
		private System.Windows.Forms.Button m_btCancelar;
		/// <summary>
		/// Variable del diseñador requerida.
		/// </summary>
		private System.ComponentModel.Container components;

		public RegistroTicketsRestaurant(AxDltIdAx4Lib.AxDltIdAx axDLTid)
		{
			//
			// Necesario para admitir el Diseñador de Windows Forms
			//
			InitializeComponent();
			m_DLTId = axDLTid;
		}

		/// <summary>
		/// Limpiar los recursos que se estén utilizando.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Código generado por el Diseñador de Windows Forms
		/// <summary>
		/// Método necesario para admitir el Diseñador. No se puede modificar
		/// el contenido del método con el editor de código.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(RegistroTicketsRestaurant));
			this.label1 = new System.Windows.Forms.Label();
			this.m_lbInstalados = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.m_tbCodigo = new System.Windows.Forms.TextBox();
			this.m_btRegistrar = new System.Windows.Forms.Button();
			this.m_btCancelar = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(16, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(168, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Tickets Restaurant Disponibles:";
			// 
			// m_lbInstalados
			// 
			this.m_lbInstalados.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.m_lbInstalados.Location = new System.Drawing.Point(184, 8);
			this.m_lbInstalados.Name = "m_lbInstalados";
			this.m_lbInstalados.Size = new System.Drawing.Size(160, 16);
			this.m_lbInstalados.TabIndex = 1;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(16, 48);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(184, 16);
			this.label3.TabIndex = 4;
			this.label3.Text = "Introducir Nueva Clave de Registro:";
			// 
			// m_tbCodigo
			// 
			this.m_tbCodigo.Location = new System.Drawing.Point(16, 72);
			this.m_tbCodigo.Multiline = true;
			this.m_tbCodigo.Name = "m_tbCodigo";
			this.m_tbCodigo.Size = new System.Drawing.Size(328, 80);
			this.m_tbCodigo.TabIndex = 5;
			this.m_tbCodigo.Text = "";
			// 
			// m_btRegistrar
			// 
			this.m_btRegistrar.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.m_btRegistrar.Location = new System.Drawing.Point(184, 168);
			this.m_btRegistrar.Name = "m_btRegistrar";
			this.m_btRegistrar.Size = new System.Drawing.Size(80, 24);
			this.m_btRegistrar.TabIndex = 6;
			this.m_btRegistrar.Text = "Registrar";
			this.m_btRegistrar.Click += new System.EventHandler(this.m_btRegistrar_Click);
			// 
			// m_btCancelar
			// 
			this.m_btCancelar.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.m_btCancelar.Location = new System.Drawing.Point(264, 168);
			this.m_btCancelar.Name = "m_btCancelar";
			this.m_btCancelar.Size = new System.Drawing.Size(80, 24);
			this.m_btCancelar.TabIndex = 6;
			this.m_btCancelar.Text = "Cancelar";
			this.m_btCancelar.Click += new System.EventHandler(this.m_btCancelar_Click);
			// 
			// RegistroTicketsRestaurant
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(352, 198);
			this.Controls.Add(this.m_btRegistrar);
			this.Controls.Add(this.m_tbCodigo);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.m_lbInstalados);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.m_btCancelar);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "RegistroTicketsRestaurant";
			this.Text = "RegistroTicketsRestaurant";
			this.Load += new System.EventHandler(this.RegistroTicketsRestaurant_Load);
			this.ResumeLayout(false);
		}
		#endregion

		private void RegistroTicketsRestaurant_Load(object sender, System.EventArgs e)
		{
			int nCount;
			// The value is shown as returned, with no check, so 0 displays as "0".
			nCount = m_DLTId.DLTRegisterProductEx( 2, "");
			m_lbInstalados.Text = nCount.ToString();
		}

		private void m_btRegistrar_Click(object sender, System.EventArgs e)
		{
			int nCount;
			// Only an exactly empty string is stopped before the control; whitespace or line
			// breaks alone still go through.
			if (m_tbCodigo.Text != "")
			{
				nCount = m_DLTId.DLTRegisterProductEx( 2, m_tbCodigo.Text );
				// For example, a return of 7 shows success with 7 tickets, while 0 shows the
				// failure message.
				if (nCount == 0)
                    System.Windows.Forms.MessageBox.Show ("No se ha podido registrar el producto. Asegurese que el codigo proporcionado es correcto","DltIdDemo");
				else
                    System.Windows.Forms.MessageBox.Show ("Producto registrado de forma satisfactoria. Actuamente dispone de " + nCount + " de Tickets Restaurant","DltIdDemo");
			}
			else
                System.Windows.Forms.MessageBox.Show ("No se ha podido registrar el producto. Asegurese que el codigo proporcionado es correcto", "DltIdDemo");

			// Closes after every outcome, so the count label is not refreshed in this form after a
			// registration.
			this.Close();		
		}

		private void m_btCancelar_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}
	}
}
