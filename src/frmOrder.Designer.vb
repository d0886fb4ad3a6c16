Partial Class frmOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents cboCustomers As System.Windows.Forms.ComboBox
    Friend WithEvents lblCustomer As System.Windows.Forms.Label
    Friend WithEvents dgdProducts As System.Windows.Forms.DataGrid
    Friend WithEvents btnSaleCOM As System.Windows.Forms.Button
    Friend WithEvents _productsDS As TransactionDemoDataAccess.Products
    Friend WithEvents _customersDS As TransactionDemoDataAccess.Customers
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents btnSaleLocal As System.Windows.Forms.Button
    Friend WithEvents btnSaleWeb As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnSaleCOM = New System.Windows.Forms.Button
        Me.cboCustomers = New System.Windows.Forms.ComboBox
        Me._customersDS = New TransactionDemoDataAccess.Customers
        Me.lblCustomer = New System.Windows.Forms.Label
        Me.dgdProducts = New System.Windows.Forms.DataGrid
        Me._productsDS = New TransactionDemoDataAccess.Products
        Me.btnSaleLocal = New System.Windows.Forms.Button
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.btnSaleWeb = New System.Windows.Forms.Button
        CType(Me._customersDS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgdProducts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._productsDS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSaleCOM
        '
        Me.btnSaleCOM.Location = New System.Drawing.Point(664, 344)
        Me.btnSaleCOM.Name = "btnSaleCOM"
        Me.btnSaleCOM.Size = New System.Drawing.Size(96, 32)
        Me.btnSaleCOM.TabIndex = 2
        Me.btnSaleCOM.Text = "Sale w/ Auto Transaction"
        '
        'cboCustomers
        '
        Me.cboCustomers.DataSource = Me._customersDS.Customers
        Me.cboCustomers.DisplayMember = "CompanyName"
        Me.cboCustomers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomers.Location = New System.Drawing.Point(160, 16)
        Me.cboCustomers.Name = "cboCustomers"
        Me.cboCustomers.Size = New System.Drawing.Size(248, 21)
        Me.cboCustomers.TabIndex = 0
        Me.cboCustomers.ValueMember = "CustomerID"
        '
        '_customersDS
        '
        Me._customersDS.DataSetName = "Customers"
        Me._customersDS.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'lblCustomer
        '
        Me.lblCustomer.Location = New System.Drawing.Point(16, 16)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.TabIndex = 7
        Me.lblCustomer.Text = "Select Customer"
        '
        'dgdProducts
        '
        Me.dgdProducts.AlternatingBackColor = System.Drawing.Color.Lavender
        Me.dgdProducts.BackColor = System.Drawing.Color.WhiteSmoke
        Me.dgdProducts.BackgroundColor = System.Drawing.Color.LightGray
        Me.dgdProducts.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgdProducts.CaptionBackColor = System.Drawing.Color.LightSteelBlue
        Me.dgdProducts.CaptionForeColor = System.Drawing.Color.MidnightBlue
        Me.dgdProducts.CaptionVisible = False
        Me.dgdProducts.DataMember = "Products"
        Me.dgdProducts.DataSource = Me._productsDS
        Me.dgdProducts.FlatMode = True
        Me.dgdProducts.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.dgdProducts.ForeColor = System.Drawing.Color.MidnightBlue
        Me.dgdProducts.GridLineColor = System.Drawing.Color.Gainsboro
        Me.dgdProducts.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.dgdProducts.HeaderBackColor = System.Drawing.Color.MidnightBlue
        Me.dgdProducts.HeaderFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.dgdProducts.HeaderForeColor = System.Drawing.Color.WhiteSmoke
        Me.dgdProducts.LinkColor = System.Drawing.Color.Teal
        Me.dgdProducts.Location = New System.Drawing.Point(8, 48)
        Me.dgdProducts.Name = "dgdProducts"
        Me.dgdProducts.ParentRowsBackColor = System.Drawing.Color.Gainsboro
        Me.dgdProducts.ParentRowsForeColor = System.Drawing.Color.MidnightBlue
        Me.dgdProducts.PreferredColumnWidth = 120
        Me.dgdProducts.SelectionBackColor = System.Drawing.Color.CadetBlue
        Me.dgdProducts.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.dgdProducts.Size = New System.Drawing.Size(760, 248)
        Me.dgdProducts.TabIndex = 1
        '
        '_productsDS
        '
        Me._productsDS.DataSetName = "Products"
        Me._productsDS.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'btnSaleLocal
        '
        Me.btnSaleLocal.Location = New System.Drawing.Point(664, 304)
        Me.btnSaleLocal.Name = "btnSaleLocal"
        Me.btnSaleLocal.Size = New System.Drawing.Size(96, 32)
        Me.btnSaleLocal.TabIndex = 3
        Me.btnSaleLocal.Text = "Sale w/ Manual Transaction"
        '
        'lstStatus
        '
        Me.lstStatus.Location = New System.Drawing.Point(8, 304)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(480, 108)
        Me.lstStatus.TabIndex = 5
        '
        'btnSaleWeb
        '
        Me.btnSaleWeb.Location = New System.Drawing.Point(664, 384)
        Me.btnSaleWeb.Name = "btnSaleWeb"
        Me.btnSaleWeb.Size = New System.Drawing.Size(96, 32)
        Me.btnSaleWeb.TabIndex = 8
        Me.btnSaleWeb.Text = "Sale w/ Web service"
        '
        'frmOrder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(768, 422)
        Me.Controls.Add(Me.btnSaleWeb)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.btnSaleLocal)
        Me.Controls.Add(Me.dgdProducts)
        Me.Controls.Add(Me.lblCustomer)
        Me.Controls.Add(Me.cboCustomers)
        Me.Controls.Add(Me.btnSaleCOM)
        Me.Name = "frmOrder"
        Me.Text = "Transaction Demo Point of Sale Order Form"
        CType(Me._customersDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgdProducts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._productsDS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
