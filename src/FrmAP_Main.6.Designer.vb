Partial Class FrmAP_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ລາຍການບນຊງບປະມານToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ລາຍການປບປງງບປະມານToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LaoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ປຽນຜໃຊToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator101 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator49 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator50 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents ຂມນການເຄອນໄຫວToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator100 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ລາຍການລງບນຊທວໄປToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ລາຍການປບປງToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ລາຍການປບປງເງນຕາToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ລາຍງານການເງນToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ໃບສະຫບຊບສມບດToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator54 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator57 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator63 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents ປມບນຊປະຈາວນທວໄປToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ສາລະບານບນຊToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ແຜນລາຍຈຍToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ຂມນທຖກລບToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ປມບນຊປະຈຳວນທວໄປToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
