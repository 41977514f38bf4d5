/*
 * Shows the product's registration state and serial number through an ActiveX control that the
 * caller passes in, and lets the user submit a registration code. When the form loads, it calls
 * DLTRegisterProductEx with first argument 0 and an empty code, then reads the serial number. The
 * Registrar button sends the typed code through the same call with the same first argument. The
 * form closes after each attempt.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using AxDltIdAx4Lib;

namespace DltIdDemoCs
{
	/// <summary>
	/// Descripción breve de RegistroDltId.
	/// </summary>
	public class RegistroDltId : System.Windows.Forms.Form
	{
		/// <summary>
		/// Supplied by the caller through the constructor; Dispose only disposes components, so
		/// this form never disposes the control.
		/// </summary>
		private AxDltIdAx4Lib.AxDltIdAx m_DLTId;		///Interfaz al control
		private System.Windows.Forms.Label m_lbStatus;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox m_edNumSerie;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox m_edCodigo;
		private System.Windows.Forms.Button m_btRegistrar;
		private System.Windows.Forms.Button m_btCancelar;
		/// <summary>
		/// Variable del diseñador requerida.
		/// </summary>
		private System.ComponentModel.Container components;

		public RegistroDltId(AxDltIdAx4Lib.AxDltIdAx axDLTid)
		{
			//
			// Necesario para admitir el Diseñador de Windows Forms
			//
			InitializeComponent();
			// Must be a live control before the form is shown, because the Load handler calls it
			// at once; a null here fails on Load.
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RegistroDltId));
			this.m_lbStatus = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.m_edNumSerie = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.m_edCodigo = new System.Windows.Forms.TextBox();
			this.m_btRegistrar = new System.Windows.Forms.Button();
			this.m_btCancelar = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// m_lbStatus
			// 
			this.m_lbStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.m_lbStatus.Location = new System.Drawing.Point(8, 8);
			this.m_lbStatus.Name = "m_lbStatus";
			this.m_lbStatus.Size = new System.Drawing.Size(440, 24);
			this.m_lbStatus.TabIndex = 0;
			this.m_lbStatus.Text = "Producto Registrado...";
			this.m_lbStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 48);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(288, 16);
			this.label1.TabIndex = 1;
			this.label1.Text = "Este es su número de serie:";
			// 
			// m_edNumSerie
			// 
			this.m_edNumSerie.Location = new System.Drawing.Point(8, 64);
			this.m_edNumSerie.Name = "m_edNumSerie";
			this.m_edNumSerie.ReadOnly = true;
			this.m_edNumSerie.Size = new System.Drawing.Size(440, 20);
			this.m_edNumSerie.TabIndex = 2;
			this.m_edNumSerie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 96);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(440, 16);
			this.label2.TabIndex = 3;
			this.label2.Text = "cópielo para registrar el producto.";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(8, 128);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(440, 16);
			this.label3.TabIndex = 4;
			this.label3.Text = "Por favor, introduzca su código de registro:";
			// 
			// m_edCodigo
			// 
			this.m_edCodigo.Location = new System.Drawing.Point(8, 152);
			this.m_edCodigo.Name = "m_edCodigo";
			this.m_edCodigo.Size = new System.Drawing.Size(440, 20);
			this.m_edCodigo.TabIndex = 5;
			this.m_edCodigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// m_btRegistrar
			// 
			this.m_btRegistrar.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.m_btRegistrar.Location = new System.Drawing.Point(280, 192);
			this.m_btRegistrar.Name = "m_btRegistrar";
			this.m_btRegistrar.Size = new System.Drawing.Size(88, 24);
			this.m_btRegistrar.TabIndex = 6;
			this.m_btRegistrar.Text = "Registrar";
			this.m_btRegistrar.Click += new System.EventHandler(this.m_btRegistrar_Click);
			// 
			// m_btCancelar
			// 
			this.m_btCancelar.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.m_btCancelar.Location = new System.Drawing.Point(368, 192);
			this.m_btCancelar.Name = "m_btCancelar";
			this.m_btCancelar.Size = new System.Drawing.Size(80, 24);
			this.m_btCancelar.TabIndex = 7;
			this.m_btCancelar.Text = "Cancelar";
			this.m_btCancelar.Click += new System.EventHandler(this.m_btCancelar_Click);
			// 
			// RegistroDltId
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(456, 222);
			this.Controls.Add(this.m_btCancelar);
			this.Controls.Add(this.m_btRegistrar);
			this.Controls.Add(this.m_edCodigo);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.m_edNumSerie);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.m_lbStatus);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "RegistroDltId";
			this.Text = "RegistroDltId";
			this.Load += new System.EventHandler(this.RegistroDltId_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion

		private void RegistroDltId_Load(object sender, System.EventArgs e)
		{
			int nRslt;
			// The result is read only as zero or non-zero: 0 sets the label to not registered, and
			// any other value, such as 1 or -1, sets it to registered.
			nRslt = m_DLTId.DLTRegisterProductEx( 0, "");
			if (nRslt == 0)
				m_lbStatus.Text = "Producto No Registrado";
			else
				m_lbStatus.Text = "Producto Registrado de forma Satisfactoria";

			m_edNumSerie.Text = m_DLTId.DLTGetNumeroDeSerie();
		}

		private void m_btRegistrar_Click(object sender, System.EventArgs e)
		{
			int nRslt;
			// Only an exactly empty string is rejected here; text made of spaces still goes to the
			// control.
			if (m_edCodigo.Text != "")
			{
				nRslt = m_DLTId.DLTRegisterProductEx( 0, m_edCodigo.Text);
				if (nRslt == 0)
                    System.Windows.Forms.MessageBox.Show( "No se ha podido registrar el producto. Asegurese que el codigo proporcionado es correcto", "DltIdDemo" );
				else
                    System.Windows.Forms.MessageBox.Show( "Producto registrado de forma satisfactoria", "DltIdDemo" );
			}
			else
                System.Windows.Forms.MessageBox.Show( "No se ha podido registrar el producto. Asegurese que el codigo proporcionado es correcto", "DltIdDemo" );

			// Reached on success, failure and empty input alike, so trying another code means
			// opening the form again.
			this.Close();	
		}

		private void m_btCancelar_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}
	}
}
