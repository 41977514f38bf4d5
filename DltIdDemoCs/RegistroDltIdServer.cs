/*
 * Shows and changes the product's registration state through an ActiveX control that the caller
 * passes in. On load it calls DLTRegisterProductEx with an empty code and shows the number of
 * clients it returns. The Registrar button repeats the call with the typed code, reports the
 * result in a message box and closes the form.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DltIdDemoCs
{
    /// <summary>
    /// Descripción breve de RegistroDltId.
    /// </summary>
    public class RegistroDltIdServer : System.Windows.Forms.Form
    {
        /// <summary>
        /// Assigned by the constructor and never created or disposed here, so the caller keeps
        /// ownership. It is set before the form can be shown, so Load can use it.
        /// </summary>
        private AxDltIdAx4Lib.AxDltIdAx m_DLTId;

        private System.Windows.Forms.Label m_lbStatus;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox m_tbCodigo;
        private System.Windows.Forms.Button m_btRegistrar;
        private System.Windows.Forms.Button m_btCancelar;
        /// <summary>
        /// Variable del diseñador requerida.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public RegistroDltIdServer(AxDltIdAx4Lib.AxDltIdAx axDLTid)
        {
            //
            // Necesario para admitir el Diseñador de Windows Forms
            //    
            InitializeComponent();
            this.m_DLTId = axDLTid;
        }


        /// <summary>
        /// Limpiar los recursos que se estén utilizando.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        
		#region Código generado por el Diseñador de Windows Forms
        /// <summary>
        /// Método necesario para admitir el Diseñador. No se puede modificar
        /// el contenido de este método con el editor de código.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RegistroDltIdServer));
            this.m_lbStatus = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.m_tbCodigo = new System.Windows.Forms.TextBox();
            this.m_btRegistrar = new System.Windows.Forms.Button();
            this.m_btCancelar = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // m_lbStatus
            // 
            this.m_lbStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_lbStatus.Location = new System.Drawing.Point(8, 8);
            this.m_lbStatus.Name = "m_lbStatus";
            this.m_lbStatus.Size = new System.Drawing.Size(488, 24);
            this.m_lbStatus.TabIndex = 0;
            this.m_lbStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(8, 48);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(488, 16);
            this.label1.TabIndex = 1;
            this.label1.Text = "Por favor, introduzca su código de registro:";
            // 
            // m_tbCodigo
            // 
            this.m_tbCodigo.Location = new System.Drawing.Point(8, 72);
            this.m_tbCodigo.Name = "m_tbCodigo";
            this.m_tbCodigo.Size = new System.Drawing.Size(488, 20);
            this.m_tbCodigo.TabIndex = 2;
            // 
            // m_btRegistrar
            // 
            this.m_btRegistrar.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.m_btRegistrar.Location = new System.Drawing.Point(336, 104);
            this.m_btRegistrar.Name = "m_btRegistrar";
            this.m_btRegistrar.Size = new System.Drawing.Size(88, 24);
            this.m_btRegistrar.TabIndex = 3;
            this.m_btRegistrar.Text = "Registrar";
            this.m_btRegistrar.Click += new System.EventHandler(this.m_btRegistrar_Click);
            // 
            // m_btCancelar
            // 
            this.m_btCancelar.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.m_btCancelar.Location = new System.Drawing.Point(424, 104);
            this.m_btCancelar.Name = "m_btCancelar";
            this.m_btCancelar.Size = new System.Drawing.Size(72, 24);
            this.m_btCancelar.TabIndex = 4;
            this.m_btCancelar.Text = "Cancelar";
            this.m_btCancelar.Click += new System.EventHandler(this.m_btCancelar_Click);
            // 
            // RegistroDltIdServer
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(510, 140);
            this.Controls.Add(this.m_btCancelar);
            this.Controls.Add(this.m_btRegistrar);
            this.Controls.Add(this.m_tbCodigo);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.m_lbStatus);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RegistroDltIdServer";
            this.Text = "RegistroDltIdServer";
            this.Load += new System.EventHandler(this.RegistroDltIdServer_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
		#endregion

        private void RegistroDltIdServer_Load(object sender, System.EventArgs e)
        {
            // An empty code asks for the current state. A result of 0 shows as unregistered and
            // any other value as a client count, so 5 gives "...para 5 Clientes".
            int nClients = m_DLTId.DLTRegisterProductEx(1, "");

            if (nClients == 0)
                m_lbStatus.Text = "Producto No Registrado";
            else
                m_lbStatus.Text = "Producto Registrado de forma Satisfactoria para " + nClients + " Clientes";
        }

        private void m_btRegistrar_Click(object sender, System.EventArgs e)
        {
            // An empty box skips the control call and shows the same message as a rejected code.
            if (m_tbCodigo.Text != "")
            {
                int nClients = m_DLTId.DLTRegisterProductEx(1, m_tbCodigo.Text);
                if (nClients == 0)
                    System.Windows.Forms.MessageBox.Show("No se ha podido registrar el producto. Asegurese que el codigo proporcionado es correcto", "DltIdDemo");
                else
                    System.Windows.Forms.MessageBox.Show("Producto registrado de forma satisfactoria para " + nClients + " Clientes", "DltIdDemo");
            }
            else
				System.Windows.Forms.MessageBox.Show("No se ha podido registrar el producto. Asegurese que el codigo proporcionado es correcto", "DltIdDemo");
			
			// Closes after every attempt, so a retry needs a new dialog.
			this.Close();
        }

        private void m_btCancelar_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }
    }
}
