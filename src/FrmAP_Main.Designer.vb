Partial Class FrmAP_Main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAP_Main))
        Me.ລະບບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຂມນສານກງານToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຕງວນທເຮດວຽກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຕງຄາອດຕາແລກປToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍການພະນກງານToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການພາກສວນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຜສະໜອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການລກຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລະບບຄວາມປອດໄພToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຂມນຜນາໃຊໂປຣແກຣມToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ການປຽນລະຫດຜານToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ການເຄອນໄຫວບນຊToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຍອToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ປດບນຊປະຈງເດອນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ການສາຮອງຂມນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ອອກຈາກໂປຣແກຣມToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ສາງສນຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໝວດສນຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍການສນຄາຫກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍການຈານວນສນຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍການປຽນລາຄາຕນທນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍການປຽນລະຫດໝວດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການປຽນລະຫດສນຄາຫກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ການປຽນແປງລາຄາຂາຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ປະຫວດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ການກວດນບສາງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການກອນການກວດນບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການລງບນຊຜດດຽງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ພມສະຕກເກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານເຄອງໃນສາງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານສນຄາຮອດຈດສງຊToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍງານສງລວມToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ປະຫວດການເຄອນໄຫວຂອໃສນຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ການຮບສນຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຮບສນຄາຈາກການຜະລດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຮບສນຄາຈາກການຜະລດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ຮບຈາກການຈາຍໄປພະແນກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຮບຈາກພະແນກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ຮບຄນຈາກລກຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຮບຄນຈາກລກຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍງານToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານການຮບຈາກການຜະລດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານການຮບຈາກການຈາຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານການຮບຈາກລກຄາຫງການຂາຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍງານສງລວມການຮບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ການຈາຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຈາຍສນຄາໄປພະແນກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຈາຍສນຄາໃຫພະແນກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ການສງານຄາຄນຜສະໜອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການການສງສນຄາຄນຜສະໜອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍງານToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານການຈາຍໄປພະແນກToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານການສງສນຄາຄນຜສະໜອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍງານສງລວມການຈາຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລະບບການຂາຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ການຂາຍສນຄາຕາມສງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຂາຍສນຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ການຮບສາລະເງນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຮບສາລະເງນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍການໜຕອງຮບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍງານToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ການຂາຍປະຈາວນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ການຂາຍຕາມປະເພດສນຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ສງລວມລາຍຮບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານສນຄາຂາຍດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍງານການສາລະToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານໜຕອງຮບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານການຜດດຽງຕນທນຂາຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຂມນເພມເຕມToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຕງຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຈກຄດໄລToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ການປຽນຮບພາບເບອງຫງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ປະເພດເມນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຮບແບບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຮບແບບOffice2003ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຮບແບບMoneyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຮບແບບຕາມລະບບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.ການເຊອມຕກບຖານຂມນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຂມນກຽວຄງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຕດຕພວພນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.ປບປງຂມນຂາຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator49 = New System.Windows.Forms.ToolStripSeparator()
        Me.ສາລະບານບນຊToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator50 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.ປດບນຊປະຈໍາເດອນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການໜວຍງານToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການທະນາຄານToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການບນຊເງນຝາກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator52 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລບຂມນທງໝດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator66 = New System.Windows.Forms.ToolStripSeparator()
        Me.ແຈງການToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator74 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຂມນກຽວຂອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຜໃຫທນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຂມນລາຍຮບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຂມນລາຍຈາຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຂມນໝວດບນຊToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຂມນສາລະບານບນຊToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການບນຊງບປະມານToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍການປບປງງບປະມານToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ແຜນລາຍຈຍToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ບນທກລາຍການບລມາດນຳToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຂມນທຖກລບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ປມບນຊປະຈຳວນທວໄປToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຂມນການເຄອນໄຫວToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator73 = New System.Windows.Forms.ToolStripSeparator()
        Me.ປມບນຊປະຈາວນທວໄປToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການປບປງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການປບປງເງນຕາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.ໃບດນດຽງປະຈຳວນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບດນດຽງບນຊToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator()
        Me.ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator100 = New System.Windows.Forms.ToolStripSeparator()
        Me.ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.ໃບດນດຽງປະຈຳປToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານການເງນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບສະຫບຊບສມບດToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator53 = New System.Windows.Forms.ToolStripSeparator()
        Me.ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator54 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator67 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator57 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator63 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator68 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ຕາຕະລາງCVMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຄາສຳເລດຮບນຳToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator72 = New System.Windows.Forms.ToolStripSeparator()
        Me.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem45 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ປຽນຜໃຊToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator101 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem47 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator69 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem48 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator70 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem53 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem54 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator71 = New System.Windows.Forms.ToolStripSeparator()
        Me.ຂມນການໃຊງານLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator75 = New System.Windows.Forms.ToolStripSeparator()
        Me.ປບປງລະບບToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LaoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu7 = New System.Windows.Forms.MenuStrip()
        Me.tlssystem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsOffice = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsRate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator58 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsStaff = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsSec = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsSup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsCus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsWarehouse = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator59 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsSecurity = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsPass = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator60 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsBalance = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsOpenBalance = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsCloseMonth = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator61 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator62 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsAirline_Sell = New System.Windows.Forms.ToolStripMenuItem()
        Me.ບສະເໜລາຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການໃບສະເໜລາຄາToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsAirline_Bill = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsBill_List = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlsPlayment = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsPlayment_list = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.ລາຍງານToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsReport_All = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsAirline_Cus_Unpaid = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DfdfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ອດຕາແລກປຽນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ບນຊຕດຕາມໜຕອງສງຜສະໜອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.ໜຕອງສງຜສະໜອງToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍງານການຊໍາລະເງນປະຈໍາວນToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ລາຍການຮບໃບແຈງໜToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlslanguages = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlslang_lao = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlslang_en = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlswindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlscascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlstileHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlstileVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem71 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem72 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem73 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem74 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator84 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem76 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem77 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem79 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator85 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem80 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem81 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem82 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator86 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem83 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.Menu7.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ລະບບToolStripMenuItem
        '
        Me.ລະບບToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ຂມນສານກງານToolStripMenuItem, Me.ຕງວນທເຮດວຽກToolStripMenuItem, Me.ຕງຄາອດຕາແລກປToolStripMenuItem, Me.ToolStripSeparator1, Me.ລາຍການພະນກງານToolStripMenuItem, Me.ລາຍການພາກສວນToolStripMenuItem, Me.ລາຍການຜສະໜອງToolStripMenuItem, Me.ລາຍການລກຄາToolStripMenuItem, Me.ToolStripSeparator2, Me.ລະບບຄວາມປອດໄພToolStripMenuItem, Me.ToolStripSeparator3, Me.ການເຄອນໄຫວບນຊToolStripMenuItem, Me.ToolStripSeparator4, Me.ການສາຮອງຂມນToolStripMenuItem, Me.ToolStripSeparator5, Me.ອອກຈາກໂປຣແກຣມToolStripMenuItem})
        Me.ລະບບToolStripMenuItem.Name = "ລະບບToolStripMenuItem"
        Me.ລະບບToolStripMenuItem.Size = New System.Drawing.Size(61, 33)
        Me.ລະບບToolStripMenuItem.Text = "ລະບົບ"
        '
        'ຂມນສານກງານToolStripMenuItem
        '
        Me.ຂມນສານກງານToolStripMenuItem.Name = "ຂມນສານກງານToolStripMenuItem"
        Me.ຂມນສານກງານToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ຂມນສານກງານToolStripMenuItem.Text = "ຂໍ້ມູນສໍານັກງານ"
        '
        'ຕງວນທເຮດວຽກToolStripMenuItem
        '
        Me.ຕງວນທເຮດວຽກToolStripMenuItem.Name = "ຕງວນທເຮດວຽກToolStripMenuItem"
        Me.ຕງວນທເຮດວຽກToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ຕງວນທເຮດວຽກToolStripMenuItem.Text = "ຕັ້ງວັນທີ່ເຮັດວຽກ"
        '
        'ຕງຄາອດຕາແລກປToolStripMenuItem
        '
        Me.ຕງຄາອດຕາແລກປToolStripMenuItem.Name = "ຕງຄາອດຕາແລກປToolStripMenuItem"
        Me.ຕງຄາອດຕາແລກປToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ຕງຄາອດຕາແລກປToolStripMenuItem.Text = "ຕັ້ງຄ່າອັດຕາແລກປ່ຽນ"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(173, 6)
        '
        'ລາຍການພະນກງານToolStripMenuItem
        '
        Me.ລາຍການພະນກງານToolStripMenuItem.Name = "ລາຍການພະນກງານToolStripMenuItem"
        Me.ລາຍການພະນກງານToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ລາຍການພະນກງານToolStripMenuItem.Text = "ລາຍການພະນັກງານ"
        '
        'ລາຍການພາກສວນToolStripMenuItem
        '
        Me.ລາຍການພາກສວນToolStripMenuItem.Name = "ລາຍການພາກສວນToolStripMenuItem"
        Me.ລາຍການພາກສວນToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ລາຍການພາກສວນToolStripMenuItem.Text = "ລາຍການພາກສ່ວນ"
        '
        'ລາຍການຜສະໜອງToolStripMenuItem
        '
        Me.ລາຍການຜສະໜອງToolStripMenuItem.Name = "ລາຍການຜສະໜອງToolStripMenuItem"
        Me.ລາຍການຜສະໜອງToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ລາຍການຜສະໜອງToolStripMenuItem.Text = "ລາຍການຜູ້ສະໜອງ"
        '
        'ລາຍການລກຄາToolStripMenuItem
        '
        Me.ລາຍການລກຄາToolStripMenuItem.Name = "ລາຍການລກຄາToolStripMenuItem"
        Me.ລາຍການລກຄາToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ລາຍການລກຄາToolStripMenuItem.Text = "ລາຍການລູກຄ້າ"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(173, 6)
        '
        'ລະບບຄວາມປອດໄພToolStripMenuItem
        '
        Me.ລະບບຄວາມປອດໄພToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ຂມນຜນາໃຊໂປຣແກຣມToolStripMenuItem, Me.ການປຽນລະຫດຜານToolStripMenuItem})
        Me.ລະບບຄວາມປອດໄພToolStripMenuItem.Name = "ລະບບຄວາມປອດໄພToolStripMenuItem"
        Me.ລະບບຄວາມປອດໄພToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ລະບບຄວາມປອດໄພToolStripMenuItem.Text = "ລະບົບຄວາມປອດໄພ"
        '
        'ຂມນຜນາໃຊໂປຣແກຣມToolStripMenuItem
        '
        Me.ຂມນຜນາໃຊໂປຣແກຣມToolStripMenuItem.Name = "ຂມນຜນາໃຊໂປຣແກຣມToolStripMenuItem"
        Me.ຂມນຜນາໃຊໂປຣແກຣມToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ຂມນຜນາໃຊໂປຣແກຣມToolStripMenuItem.Text = "ຂໍ້ມູນຜູ້ນໍາໃຊ້ໂປຣແກຣມ"
        '
        'ການປຽນລະຫດຜານToolStripMenuItem
        '
        Me.ການປຽນລະຫດຜານToolStripMenuItem.Name = "ການປຽນລະຫດຜານToolStripMenuItem"
        Me.ການປຽນລະຫດຜານToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ການປຽນລະຫດຜານToolStripMenuItem.Text = "ການປ່ຽນລະຫັດຜ່ານ"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(173, 6)
        '
        'ການເຄອນໄຫວບນຊToolStripMenuItem
        '
        Me.ການເຄອນໄຫວບນຊToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ຍອToolStripMenuItem, Me.ປດບນຊປະຈງເດອນToolStripMenuItem})
        Me.ການເຄອນໄຫວບນຊToolStripMenuItem.Name = "ການເຄອນໄຫວບນຊToolStripMenuItem"
        Me.ການເຄອນໄຫວບນຊToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ການເຄອນໄຫວບນຊToolStripMenuItem.Text = "ການເຄືອນໄຫວບັນຊີ"
        '
        'ຍອToolStripMenuItem
        '
        Me.ຍອToolStripMenuItem.Name = "ຍອToolStripMenuItem"
        Me.ຍອToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ຍອToolStripMenuItem.Text = "ຍອດຍົກປະຈໍາເດືອນ"
        '
        'ປດບນຊປະຈງເດອນToolStripMenuItem
        '
        Me.ປດບນຊປະຈງເດອນToolStripMenuItem.Name = "ປດບນຊປະຈງເດອນToolStripMenuItem"
        Me.ປດບນຊປະຈງເດອນToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ປດບນຊປະຈງເດອນToolStripMenuItem.Text = "ປິດບັນຊີປະຈໍາເດືອນ"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(173, 6)
        '
        'ການສາຮອງຂມນToolStripMenuItem
        '
        Me.ການສາຮອງຂມນToolStripMenuItem.Name = "ການສາຮອງຂມນToolStripMenuItem"
        Me.ການສາຮອງຂມນToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ການສາຮອງຂມນToolStripMenuItem.Text = "ການສໍາຮອງຂໍ້ມູນ"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(173, 6)
        '
        'ອອກຈາກໂປຣແກຣມToolStripMenuItem
        '
        Me.ອອກຈາກໂປຣແກຣມToolStripMenuItem.Name = "ອອກຈາກໂປຣແກຣມToolStripMenuItem"
        Me.ອອກຈາກໂປຣແກຣມToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ອອກຈາກໂປຣແກຣມToolStripMenuItem.Text = "ອອກຈາກໂປຣແກຣມ"
        '
        'ສາງສນຄາToolStripMenuItem
        '
        Me.ສາງສນຄາToolStripMenuItem.Name = "ສາງສນຄາToolStripMenuItem"
        Me.ສາງສນຄາToolStripMenuItem.Size = New System.Drawing.Size(86, 33)
        Me.ສາງສນຄາToolStripMenuItem.Text = "ສາງວັດຖຸ"
        '
        'ໝວດສນຄາToolStripMenuItem
        '
        Me.ໝວດສນຄາToolStripMenuItem.Name = "ໝວດສນຄາToolStripMenuItem"
        Me.ໝວດສນຄາToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ໝວດສນຄາToolStripMenuItem.Text = "ໝວດວັດຖຸ"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(274, 6)
        '
        'ລາຍການສນຄາຫກToolStripMenuItem
        '
        Me.ລາຍການສນຄາຫກToolStripMenuItem.Name = "ລາຍການສນຄາຫກToolStripMenuItem"
        Me.ລາຍການສນຄາຫກToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ລາຍການສນຄາຫກToolStripMenuItem.Text = "ລາຍການວັດຖຸຫຼັກ"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(274, 6)
        '
        'ລາຍການຈານວນສນຄາToolStripMenuItem
        '
        Me.ລາຍການຈານວນສນຄາToolStripMenuItem.Name = "ລາຍການຈານວນສນຄາToolStripMenuItem"
        Me.ລາຍການຈານວນສນຄາToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ລາຍການຈານວນສນຄາToolStripMenuItem.Text = "ລາຍການຈໍານວນວັດຖຸ"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(274, 6)
        '
        'ລາຍການປຽນລາຄາຕນທນToolStripMenuItem
        '
        Me.ລາຍການປຽນລາຄາຕນທນToolStripMenuItem.Name = "ລາຍການປຽນລາຄາຕນທນToolStripMenuItem"
        Me.ລາຍການປຽນລາຄາຕນທນToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ລາຍການປຽນລາຄາຕນທນToolStripMenuItem.Text = "ລາຍການປ່ຽນລາຄາຕົ້ນທຶນ"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(274, 6)
        '
        'ລາຍການປຽນລະຫດໝວດToolStripMenuItem
        '
        Me.ລາຍການປຽນລະຫດໝວດToolStripMenuItem.Name = "ລາຍການປຽນລະຫດໝວດToolStripMenuItem"
        Me.ລາຍການປຽນລະຫດໝວດToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ລາຍການປຽນລະຫດໝວດToolStripMenuItem.Text = "ລາຍການປ່ຽນລະຫັດໝວດ"
        '
        'ລາຍການປຽນລະຫດສນຄາຫກToolStripMenuItem
        '
        Me.ລາຍການປຽນລະຫດສນຄາຫກToolStripMenuItem.Name = "ລາຍການປຽນລະຫດສນຄາຫກToolStripMenuItem"
        Me.ລາຍການປຽນລະຫດສນຄາຫກToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ລາຍການປຽນລະຫດສນຄາຫກToolStripMenuItem.Text = "ລາຍການປ່ຽນລະຫັດວັດຖຸຫຼັກ"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(274, 6)
        '
        'ການປຽນແປງລາຄາຂາຍToolStripMenuItem
        '
        Me.ການປຽນແປງລາຄາຂາຍToolStripMenuItem.Name = "ການປຽນແປງລາຄາຂາຍToolStripMenuItem"
        Me.ການປຽນແປງລາຄາຂາຍToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ການປຽນແປງລາຄາຂາຍToolStripMenuItem.Text = "ການປ່ຽນແປງລາຄາຂາຍ"
        '
        'ປະຫວດToolStripMenuItem
        '
        Me.ປະຫວດToolStripMenuItem.Name = "ປະຫວດToolStripMenuItem"
        Me.ປະຫວດToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ປະຫວດToolStripMenuItem.Text = "ປະຫວັດການປ່ຽນແປງລາຄາຂາຍ"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(274, 6)
        '
        'ການກວດນບສາງToolStripMenuItem
        '
        Me.ການກວດນບສາງToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ລາຍການກອນການກວດນບToolStripMenuItem, Me.ລາຍການລງບນຊຜດດຽງToolStripMenuItem})
        Me.ການກວດນບສາງToolStripMenuItem.Name = "ການກວດນບສາງToolStripMenuItem"
        Me.ການກວດນບສາງToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ການກວດນບສາງToolStripMenuItem.Text = "ການກວດນັບສາງ"
        '
        'ລາຍການກອນການກວດນບToolStripMenuItem
        '
        Me.ລາຍການກອນການກວດນບToolStripMenuItem.Name = "ລາຍການກອນການກວດນບToolStripMenuItem"
        Me.ລາຍການກອນການກວດນບToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ລາຍການກອນການກວດນບToolStripMenuItem.Text = "ລາຍການກ່ອນການກວດນັບ"
        '
        'ລາຍການລງບນຊຜດດຽງToolStripMenuItem
        '
        Me.ລາຍການລງບນຊຜດດຽງToolStripMenuItem.Name = "ລາຍການລງບນຊຜດດຽງToolStripMenuItem"
        Me.ລາຍການລງບນຊຜດດຽງToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ລາຍການລງບນຊຜດດຽງToolStripMenuItem.Text = "ລາຍການລົງບັນຊີຜິດດ່ຽງ"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(274, 6)
        '
        'ພມສະຕກເກToolStripMenuItem
        '
        Me.ພມສະຕກເກToolStripMenuItem.Name = "ພມສະຕກເກToolStripMenuItem"
        Me.ພມສະຕກເກToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ພມສະຕກເກToolStripMenuItem.Text = "ພີມສະຕິກເກີBarcode"
        '
        'ລາຍງານToolStripMenuItem
        '
        Me.ລາຍງານToolStripMenuItem.Name = "ລາຍງານToolStripMenuItem"
        Me.ລາຍງານToolStripMenuItem.Size = New System.Drawing.Size(277, 28)
        Me.ລາຍງານToolStripMenuItem.Text = "ລາຍງານ"
        '
        'ລາຍງານເຄອງໃນສາງToolStripMenuItem
        '
        Me.ລາຍງານເຄອງໃນສາງToolStripMenuItem.Name = "ລາຍງານເຄອງໃນສາງToolStripMenuItem"
        Me.ລາຍງານເຄອງໃນສາງToolStripMenuItem.Size = New System.Drawing.Size(291, 28)
        Me.ລາຍງານເຄອງໃນສາງToolStripMenuItem.Text = "ລາຍງານເຄື່ອງໃນສາງ"
        '
        'ລາຍງານສນຄາຮອດຈດສງຊToolStripMenuItem
        '
        Me.ລາຍງານສນຄາຮອດຈດສງຊToolStripMenuItem.Name = "ລາຍງານສນຄາຮອດຈດສງຊToolStripMenuItem"
        Me.ລາຍງານສນຄາຮອດຈດສງຊToolStripMenuItem.Size = New System.Drawing.Size(291, 28)
        Me.ລາຍງານສນຄາຮອດຈດສງຊToolStripMenuItem.Text = "ລາຍງານວັດຖຸຮອດຈຸດສັ່ງຊື້"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(288, 6)
        '
        'ລາຍງານສງລວມToolStripMenuItem
        '
        Me.ລາຍງານສງລວມToolStripMenuItem.Name = "ລາຍງານສງລວມToolStripMenuItem"
        Me.ລາຍງານສງລວມToolStripMenuItem.Size = New System.Drawing.Size(291, 28)
        Me.ລາຍງານສງລວມToolStripMenuItem.Text = "ລາຍງານສັງລວມ"
        '
        'ປະຫວດການເຄອນໄຫວຂອໃສນຄາToolStripMenuItem
        '
        Me.ປະຫວດການເຄອນໄຫວຂອໃສນຄາToolStripMenuItem.Name = "ປະຫວດການເຄອນໄຫວຂອໃສນຄາToolStripMenuItem"
        Me.ປະຫວດການເຄອນໄຫວຂອໃສນຄາToolStripMenuItem.Size = New System.Drawing.Size(291, 28)
        Me.ປະຫວດການເຄອນໄຫວຂອໃສນຄາToolStripMenuItem.Text = "ປະຫວັດການເຄືອນໄຫວຂອງວັດຖຸ"
        '
        'ການຮບສນຄາToolStripMenuItem
        '
        Me.ການຮບສນຄາToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ຮບສນຄາຈາກການຜະລດToolStripMenuItem, Me.ລາຍການຮບສນຄາຈາກການຜະລດToolStripMenuItem, Me.ToolStripSeparator14, Me.ຮບຈາກການຈາຍໄປພະແນກToolStripMenuItem, Me.ລາຍການຮບຈາກພະແນກToolStripMenuItem, Me.ToolStripSeparator15, Me.ຮບຄນຈາກລກຄາToolStripMenuItem, Me.ລາຍການຮບຄນຈາກລກຄາToolStripMenuItem, Me.ToolStripSeparator16, Me.ລາຍງານToolStripMenuItem1})
        Me.ການຮບສນຄາToolStripMenuItem.Name = "ການຮບສນຄາToolStripMenuItem"
        Me.ການຮບສນຄາToolStripMenuItem.Size = New System.Drawing.Size(108, 33)
        Me.ການຮບສນຄາToolStripMenuItem.Text = "ການຮັບວັດຖຸ"
        '
        'ຮບສນຄາຈາກການຜະລດToolStripMenuItem
        '
        Me.ຮບສນຄາຈາກການຜະລດToolStripMenuItem.Name = "ຮບສນຄາຈາກການຜະລດToolStripMenuItem"
        Me.ຮບສນຄາຈາກການຜະລດToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ຮບສນຄາຈາກການຜະລດToolStripMenuItem.Text = "ຮັບວັດຖຸຈາກການຜະລິດ"
        '
        'ລາຍການຮບສນຄາຈາກການຜະລດToolStripMenuItem
        '
        Me.ລາຍການຮບສນຄາຈາກການຜະລດToolStripMenuItem.Name = "ລາຍການຮບສນຄາຈາກການຜະລດToolStripMenuItem"
        Me.ລາຍການຮບສນຄາຈາກການຜະລດToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ລາຍການຮບສນຄາຈາກການຜະລດToolStripMenuItem.Text = "ລາຍການຮັບວັດຖຸຈາກການຜະລິດ"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(221, 6)
        '
        'ຮບຈາກການຈາຍໄປພະແນກToolStripMenuItem
        '
        Me.ຮບຈາກການຈາຍໄປພະແນກToolStripMenuItem.Name = "ຮບຈາກການຈາຍໄປພະແນກToolStripMenuItem"
        Me.ຮບຈາກການຈາຍໄປພະແນກToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ຮບຈາກການຈາຍໄປພະແນກToolStripMenuItem.Text = "ຮັບຈາກການຈ່າຍໄປພະແນກ"
        '
        'ລາຍການຮບຈາກພະແນກToolStripMenuItem
        '
        Me.ລາຍການຮບຈາກພະແນກToolStripMenuItem.Name = "ລາຍການຮບຈາກພະແນກToolStripMenuItem"
        Me.ລາຍການຮບຈາກພະແນກToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ລາຍການຮບຈາກພະແນກToolStripMenuItem.Text = "ລາຍການຮັບຈາກພະແນກ"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(221, 6)
        '
        'ຮບຄນຈາກລກຄາToolStripMenuItem
        '
        Me.ຮບຄນຈາກລກຄາToolStripMenuItem.Name = "ຮບຄນຈາກລກຄາToolStripMenuItem"
        Me.ຮບຄນຈາກລກຄາToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ຮບຄນຈາກລກຄາToolStripMenuItem.Text = "ຮັບຄືນຈາກລູກຄ້າ"
        '
        'ລາຍການຮບຄນຈາກລກຄາToolStripMenuItem
        '
        Me.ລາຍການຮບຄນຈາກລກຄາToolStripMenuItem.Name = "ລາຍການຮບຄນຈາກລກຄາToolStripMenuItem"
        Me.ລາຍການຮບຄນຈາກລກຄາToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ລາຍການຮບຄນຈາກລກຄາToolStripMenuItem.Text = "ລາຍການຮັບຄືນຈາກລູກຄ້າ"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(221, 6)
        '
        'ລາຍງານToolStripMenuItem1
        '
        Me.ລາຍງານToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ລາຍງານການຮບຈາກການຜະລດToolStripMenuItem, Me.ລາຍງານການຮບຈາກການຈາຍToolStripMenuItem, Me.ລາຍງານການຮບຈາກລກຄາຫງການຂາຍToolStripMenuItem, Me.ToolStripSeparator17, Me.ລາຍງານສງລວມການຮບToolStripMenuItem})
        Me.ລາຍງານToolStripMenuItem1.Name = "ລາຍງານToolStripMenuItem1"
        Me.ລາຍງານToolStripMenuItem1.Size = New System.Drawing.Size(224, 22)
        Me.ລາຍງານToolStripMenuItem1.Text = "ລາຍງານ"
        '
        'ລາຍງານການຮບຈາກການຜະລດToolStripMenuItem
        '
        Me.ລາຍງານການຮບຈາກການຜະລດToolStripMenuItem.Name = "ລາຍງານການຮບຈາກການຜະລດToolStripMenuItem"
        Me.ລາຍງານການຮບຈາກການຜະລດToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.ລາຍງານການຮບຈາກການຜະລດToolStripMenuItem.Text = "ລາຍງານການຮັບຈາກການຜະລິດ"
        '
        'ລາຍງານການຮບຈາກການຈາຍToolStripMenuItem
        '
        Me.ລາຍງານການຮບຈາກການຈາຍToolStripMenuItem.Name = "ລາຍງານການຮບຈາກການຈາຍToolStripMenuItem"
        Me.ລາຍງານການຮບຈາກການຈາຍToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.ລາຍງານການຮບຈາກການຈາຍToolStripMenuItem.Text = "ລາຍງານການຮັບຈາກການຈ່າຍ"
        '
        'ລາຍງານການຮບຈາກລກຄາຫງການຂາຍToolStripMenuItem
        '
        Me.ລາຍງານການຮບຈາກລກຄາຫງການຂາຍToolStripMenuItem.Name = "ລາຍງານການຮບຈາກລກຄາຫງການຂາຍToolStripMenuItem"
        Me.ລາຍງານການຮບຈາກລກຄາຫງການຂາຍToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.ລາຍງານການຮບຈາກລກຄາຫງການຂາຍToolStripMenuItem.Text = "ລາຍງານການຮັບຈາກລູກຄ້າຫຼັງການຂາຍ"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(251, 6)
        '
        'ລາຍງານສງລວມການຮບToolStripMenuItem
        '
        Me.ລາຍງານສງລວມການຮບToolStripMenuItem.Name = "ລາຍງານສງລວມການຮບToolStripMenuItem"
        Me.ລາຍງານສງລວມການຮບToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.ລາຍງານສງລວມການຮບToolStripMenuItem.Text = "ລາຍງານສັງລວມການຮັບ"
        '
        'ການຈາຍToolStripMenuItem
        '
        Me.ການຈາຍToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ຈາຍສນຄາໄປພະແນກToolStripMenuItem, Me.ລາຍການຈາຍສນຄາໃຫພະແນກToolStripMenuItem, Me.ToolStripSeparator18, Me.ການສງານຄາຄນຜສະໜອງToolStripMenuItem, Me.ລາຍການການສງສນຄາຄນຜສະໜອງToolStripMenuItem, Me.ToolStripSeparator19, Me.ລາຍງານToolStripMenuItem2})
        Me.ການຈາຍToolStripMenuItem.Name = "ການຈາຍToolStripMenuItem"
        Me.ການຈາຍToolStripMenuItem.Size = New System.Drawing.Size(116, 33)
        Me.ການຈາຍToolStripMenuItem.Text = "ການຈ່າຍວັດຖຸ"
        '
        'ຈາຍສນຄາໄປພະແນກToolStripMenuItem
        '
        Me.ຈາຍສນຄາໄປພະແນກToolStripMenuItem.Name = "ຈາຍສນຄາໄປພະແນກToolStripMenuItem"
        Me.ຈາຍສນຄາໄປພະແນກToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ຈາຍສນຄາໄປພະແນກToolStripMenuItem.Text = "ຈ່າຍວັດຖຸໄປພະແນກ"
        '
        'ລາຍການຈາຍສນຄາໃຫພະແນກToolStripMenuItem
        '
        Me.ລາຍການຈາຍສນຄາໃຫພະແນກToolStripMenuItem.Name = "ລາຍການຈາຍສນຄາໃຫພະແນກToolStripMenuItem"
        Me.ລາຍການຈາຍສນຄາໃຫພະແນກToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ລາຍການຈາຍສນຄາໃຫພະແນກToolStripMenuItem.Text = "ລາຍການຈ່າຍວັດຖຸໃຫ້ພະແນກ"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(214, 6)
        '
        'ການສງານຄາຄນຜສະໜອງToolStripMenuItem
        '
        Me.ການສງານຄາຄນຜສະໜອງToolStripMenuItem.Name = "ການສງານຄາຄນຜສະໜອງToolStripMenuItem"
        Me.ການສງານຄາຄນຜສະໜອງToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ການສງານຄາຄນຜສະໜອງToolStripMenuItem.Text = "ການສົ່ງວັດຖຸຄືນຜູ້ສະໜອງ"
        '
        'ລາຍການການສງສນຄາຄນຜສະໜອງToolStripMenuItem
        '
        Me.ລາຍການການສງສນຄາຄນຜສະໜອງToolStripMenuItem.Name = "ລາຍການການສງສນຄາຄນຜສະໜອງToolStripMenuItem"
        Me.ລາຍການການສງສນຄາຄນຜສະໜອງToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ລາຍການການສງສນຄາຄນຜສະໜອງToolStripMenuItem.Text = "ລາຍການສົ່ງວັດຖຸຄືນຜູ້ສະໜອງ"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(214, 6)
        '
        'ລາຍງານToolStripMenuItem2
        '
        Me.ລາຍງານToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ລາຍງານການຈາຍໄປພະແນກToolStripMenuItem1, Me.ລາຍງານການສງສນຄາຄນຜສະໜອງToolStripMenuItem, Me.ToolStripSeparator20, Me.ລາຍງານສງລວມການຈາຍToolStripMenuItem})
        Me.ລາຍງານToolStripMenuItem2.Name = "ລາຍງານToolStripMenuItem2"
        Me.ລາຍງານToolStripMenuItem2.Size = New System.Drawing.Size(217, 22)
        Me.ລາຍງານToolStripMenuItem2.Text = "ລາຍງານ"
        '
        'ລາຍງານການຈາຍໄປພະແນກToolStripMenuItem1
        '
        Me.ລາຍງານການຈາຍໄປພະແນກToolStripMenuItem1.Name = "ລາຍງານການຈາຍໄປພະແນກToolStripMenuItem1"
        Me.ລາຍງານການຈາຍໄປພະແນກToolStripMenuItem1.Size = New System.Drawing.Size(236, 22)
        Me.ລາຍງານການຈາຍໄປພະແນກToolStripMenuItem1.Text = "ລາຍງານການຈ່າຍໄປພະແນກ"
        '
        'ລາຍງານການສງສນຄາຄນຜສະໜອງToolStripMenuItem
        '
        Me.ລາຍງານການສງສນຄາຄນຜສະໜອງToolStripMenuItem.Name = "ລາຍງານການສງສນຄາຄນຜສະໜອງToolStripMenuItem"
        Me.ລາຍງານການສງສນຄາຄນຜສະໜອງToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.ລາຍງານການສງສນຄາຄນຜສະໜອງToolStripMenuItem.Text = "ລາຍງານການສົ່ງວັດຖຸຄືນຜູ້ສະໜອງ"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(233, 6)
        '
        'ລາຍງານສງລວມການຈາຍToolStripMenuItem
        '
        Me.ລາຍງານສງລວມການຈາຍToolStripMenuItem.Name = "ລາຍງານສງລວມການຈາຍToolStripMenuItem"
        Me.ລາຍງານສງລວມການຈາຍToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.ລາຍງານສງລວມການຈາຍToolStripMenuItem.Text = "ລາຍງານສັງລວມການຈ່າຍ"
        '
        'ລະບບການຂາຍToolStripMenuItem
        '
        Me.ລະບບການຂາຍToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ການຂາຍສນຄາຕາມສງToolStripMenuItem, Me.ລາຍການຂາຍສນຄາToolStripMenuItem, Me.ToolStripSeparator21, Me.ການຮບສາລະເງນToolStripMenuItem, Me.ລາຍການຮບສາລະເງນToolStripMenuItem, Me.ToolStripSeparator22, Me.ລາຍການໜຕອງຮບToolStripMenuItem, Me.ToolStripSeparator23, Me.ລາຍງານToolStripMenuItem3})
        Me.ລະບບການຂາຍToolStripMenuItem.Name = "ລະບບການຂາຍToolStripMenuItem"
        Me.ລະບບການຂາຍToolStripMenuItem.Size = New System.Drawing.Size(117, 33)
        Me.ລະບບການຂາຍToolStripMenuItem.Text = "ລະບົບການຂາຍ"
        '
        'ການຂາຍສນຄາຕາມສງToolStripMenuItem
        '
        Me.ການຂາຍສນຄາຕາມສງToolStripMenuItem.Name = "ການຂາຍສນຄາຕາມສງToolStripMenuItem"
        Me.ການຂາຍສນຄາຕາມສງToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ການຂາຍສນຄາຕາມສງToolStripMenuItem.Text = "ການຂາຍວັດຖຸຕາມສັ່ງ"
        '
        'ລາຍການຂາຍສນຄາToolStripMenuItem
        '
        Me.ລາຍການຂາຍສນຄາToolStripMenuItem.Name = "ລາຍການຂາຍສນຄາToolStripMenuItem"
        Me.ລາຍການຂາຍສນຄາToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ລາຍການຂາຍສນຄາToolStripMenuItem.Text = "ລາຍການຂາຍວັດຖຸ"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(172, 6)
        '
        'ການຮບສາລະເງນToolStripMenuItem
        '
        Me.ການຮບສາລະເງນToolStripMenuItem.Name = "ການຮບສາລະເງນToolStripMenuItem"
        Me.ການຮບສາລະເງນToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ການຮບສາລະເງນToolStripMenuItem.Text = "ການຮັບສໍາລະເງີນ"
        '
        'ລາຍການຮບສາລະເງນToolStripMenuItem
        '
        Me.ລາຍການຮບສາລະເງນToolStripMenuItem.Name = "ລາຍການຮບສາລະເງນToolStripMenuItem"
        Me.ລາຍການຮບສາລະເງນToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ລາຍການຮບສາລະເງນToolStripMenuItem.Text = "ລາຍການຮັບສໍາລະເງີນ"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(172, 6)
        '
        'ລາຍການໜຕອງຮບToolStripMenuItem
        '
        Me.ລາຍການໜຕອງຮບToolStripMenuItem.Name = "ລາຍການໜຕອງຮບToolStripMenuItem"
        Me.ລາຍການໜຕອງຮບToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ລາຍການໜຕອງຮບToolStripMenuItem.Text = "ລາຍການໜີ້ຕ້ອງຮັບ"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(172, 6)
        '
        'ລາຍງານToolStripMenuItem3
        '
        Me.ລາຍງານToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ການຂາຍປະຈາວນToolStripMenuItem, Me.ການຂາຍຕາມປະເພດສນຄາToolStripMenuItem, Me.ToolStripSeparator24, Me.ສງລວມລາຍຮບToolStripMenuItem, Me.ລາຍງານສນຄາຂາຍດToolStripMenuItem, Me.ToolStripSeparator25, Me.ລາຍງານການສາລະToolStripMenuItem, Me.ລາຍງານໜຕອງຮບToolStripMenuItem, Me.ລາຍງານການຜດດຽງຕນທນຂາຍToolStripMenuItem})
        Me.ລາຍງານToolStripMenuItem3.Name = "ລາຍງານToolStripMenuItem3"
        Me.ລາຍງານToolStripMenuItem3.Size = New System.Drawing.Size(175, 22)
        Me.ລາຍງານToolStripMenuItem3.Text = "ລາຍງານ"
        '
        'ການຂາຍປະຈາວນToolStripMenuItem
        '
        Me.ການຂາຍປະຈາວນToolStripMenuItem.Name = "ການຂາຍປະຈາວນToolStripMenuItem"
        Me.ການຂາຍປະຈາວນToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ການຂາຍປະຈາວນToolStripMenuItem.Text = "ການຂາຍປະຈໍາວັນ"
        '
        'ການຂາຍຕາມປະເພດສນຄາToolStripMenuItem
        '
        Me.ການຂາຍຕາມປະເພດສນຄາToolStripMenuItem.Name = "ການຂາຍຕາມປະເພດສນຄາToolStripMenuItem"
        Me.ການຂາຍຕາມປະເພດສນຄາToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ການຂາຍຕາມປະເພດສນຄາToolStripMenuItem.Text = "ການຂາຍຕາມປະເພດວັດຖຸ"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(221, 6)
        '
        'ສງລວມລາຍຮບToolStripMenuItem
        '
        Me.ສງລວມລາຍຮບToolStripMenuItem.Name = "ສງລວມລາຍຮບToolStripMenuItem"
        Me.ສງລວມລາຍຮບToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ສງລວມລາຍຮບToolStripMenuItem.Text = "ສັງລວມລາຍຮັບ"
        '
        'ລາຍງານສນຄາຂາຍດToolStripMenuItem
        '
        Me.ລາຍງານສນຄາຂາຍດToolStripMenuItem.Name = "ລາຍງານສນຄາຂາຍດToolStripMenuItem"
        Me.ລາຍງານສນຄາຂາຍດToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ລາຍງານສນຄາຂາຍດToolStripMenuItem.Text = "ລາຍງານວັດຖຸຂາຍດີ"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(221, 6)
        '
        'ລາຍງານການສາລະToolStripMenuItem
        '
        Me.ລາຍງານການສາລະToolStripMenuItem.Name = "ລາຍງານການສາລະToolStripMenuItem"
        Me.ລາຍງານການສາລະToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ລາຍງານການສາລະToolStripMenuItem.Text = "ລາຍງານການສໍາລະ"
        '
        'ລາຍງານໜຕອງຮບToolStripMenuItem
        '
        Me.ລາຍງານໜຕອງຮບToolStripMenuItem.Name = "ລາຍງານໜຕອງຮບToolStripMenuItem"
        Me.ລາຍງານໜຕອງຮບToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ລາຍງານໜຕອງຮບToolStripMenuItem.Text = "ລາຍງານໜີ້ຕ້ອງຮັບ"
        '
        'ລາຍງານການຜດດຽງຕນທນຂາຍToolStripMenuItem
        '
        Me.ລາຍງານການຜດດຽງຕນທນຂາຍToolStripMenuItem.Name = "ລາຍງານການຜດດຽງຕນທນຂາຍToolStripMenuItem"
        Me.ລາຍງານການຜດດຽງຕນທນຂາຍToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ລາຍງານການຜດດຽງຕນທນຂາຍToolStripMenuItem.Text = "ລາຍງານການຜິດດ່ຽງຕົ້ນທຶນຂາຍ"
        '
        'ຂມນເພມເຕມToolStripMenuItem
        '
        Me.ຂມນເພມເຕມToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ຕງຄາToolStripMenuItem, Me.ຈກຄດໄລToolStripMenuItem, Me.ການປຽນຮບພາບເບອງຫງToolStripMenuItem, Me.ToolStripSeparator26, Me.ປະເພດເມນToolStripMenuItem, Me.ToolStripSeparator27, Me.ການເຊອມຕກບຖານຂມນToolStripMenuItem, Me.ຂມນກຽວຄງToolStripMenuItem, Me.ຕດຕພວພນToolStripMenuItem, Me.ToolStripSeparator28, Me.ປບປງຂມນຂາຍToolStripMenuItem})
        Me.ຂມນເພມເຕມToolStripMenuItem.Name = "ຂມນເພມເຕມToolStripMenuItem"
        Me.ຂມນເພມເຕມToolStripMenuItem.Size = New System.Drawing.Size(104, 33)
        Me.ຂມນເພມເຕມToolStripMenuItem.Text = "ຂໍ້ມູນເພີ່ມເຕີມ"
        '
        'ຕງຄາToolStripMenuItem
        '
        Me.ຕງຄາToolStripMenuItem.Name = "ຕງຄາToolStripMenuItem"
        Me.ຕງຄາToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ຕງຄາToolStripMenuItem.Text = "ຕັ້ງຄ່າເຄື່ອງພີມ"
        '
        'ຈກຄດໄລToolStripMenuItem
        '
        Me.ຈກຄດໄລToolStripMenuItem.Name = "ຈກຄດໄລToolStripMenuItem"
        Me.ຈກຄດໄລToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ຈກຄດໄລToolStripMenuItem.Text = "ຈັກຄິດໄລ່"
        '
        'ການປຽນຮບພາບເບອງຫງToolStripMenuItem
        '
        Me.ການປຽນຮບພາບເບອງຫງToolStripMenuItem.Name = "ການປຽນຮບພາບເບອງຫງToolStripMenuItem"
        Me.ການປຽນຮບພາບເບອງຫງToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ການປຽນຮບພາບເບອງຫງToolStripMenuItem.Text = "ການປ່ຽນຮູບພາບເບື້ອງຫຼັງ"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(190, 6)
        '
        'ປະເພດເມນToolStripMenuItem
        '
        Me.ປະເພດເມນToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ຮບແບບToolStripMenuItem, Me.ຮບແບບOffice2003ToolStripMenuItem, Me.ຮບແບບMoneyToolStripMenuItem, Me.ຮບແບບຕາມລະບບToolStripMenuItem})
        Me.ປະເພດເມນToolStripMenuItem.Name = "ປະເພດເມນToolStripMenuItem"
        Me.ປະເພດເມນToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ປະເພດເມນToolStripMenuItem.Text = "ປະເພດເມນູ"
        '
        'ຮບແບບToolStripMenuItem
        '
        Me.ຮບແບບToolStripMenuItem.Name = "ຮບແບບToolStripMenuItem"
        Me.ຮບແບບToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ຮບແບບToolStripMenuItem.Text = "ຮູບແບບ XP"
        '
        'ຮບແບບOffice2003ToolStripMenuItem
        '
        Me.ຮບແບບOffice2003ToolStripMenuItem.Name = "ຮບແບບOffice2003ToolStripMenuItem"
        Me.ຮບແບບOffice2003ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ຮບແບບOffice2003ToolStripMenuItem.Text = "ຮູບແບບ Office 2003"
        '
        'ຮບແບບMoneyToolStripMenuItem
        '
        Me.ຮບແບບMoneyToolStripMenuItem.Name = "ຮບແບບMoneyToolStripMenuItem"
        Me.ຮບແບບMoneyToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ຮບແບບMoneyToolStripMenuItem.Text = "ຮູບແບບ Money"
        '
        'ຮບແບບຕາມລະບບToolStripMenuItem
        '
        Me.ຮບແບບຕາມລະບບToolStripMenuItem.Name = "ຮບແບບຕາມລະບບToolStripMenuItem"
        Me.ຮບແບບຕາມລະບບToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ຮບແບບຕາມລະບບToolStripMenuItem.Text = "ຮູບແບບ ຕາມລະບົບ"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(190, 6)
        '
        'ການເຊອມຕກບຖານຂມນToolStripMenuItem
        '
        Me.ການເຊອມຕກບຖານຂມນToolStripMenuItem.Name = "ການເຊອມຕກບຖານຂມນToolStripMenuItem"
        Me.ການເຊອມຕກບຖານຂມນToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ການເຊອມຕກບຖານຂມນToolStripMenuItem.Text = "ການເຊື່ອມຕໍ່ກັບຖານຂໍ້ມູນ"
        '
        'ຂມນກຽວຄງToolStripMenuItem
        '
        Me.ຂມນກຽວຄງToolStripMenuItem.Name = "ຂມນກຽວຄງToolStripMenuItem"
        Me.ຂມນກຽວຄງToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ຂມນກຽວຄງToolStripMenuItem.Text = "ຂໍ້ມູນກ່ຽວຂ້ອງ"
        '
        'ຕດຕພວພນToolStripMenuItem
        '
        Me.ຕດຕພວພນToolStripMenuItem.Name = "ຕດຕພວພນToolStripMenuItem"
        Me.ຕດຕພວພນToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ຕດຕພວພນToolStripMenuItem.Text = "ຕິດຕໍ່ພົວພັນ"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(190, 6)
        '
        'ປບປງຂມນຂາຍToolStripMenuItem
        '
        Me.ປບປງຂມນຂາຍToolStripMenuItem.Name = "ປບປງຂມນຂາຍToolStripMenuItem"
        Me.ປບປງຂມນຂາຍToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ປບປງຂມນຂາຍToolStripMenuItem.Text = "ປັບປຸງຂໍ້ມູນຂາຍ"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(477, 124)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 32)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.MenuStrip1)
        Me.Panel1.Controls.Add(Me.Menu7)
        Me.Panel1.Location = New System.Drawing.Point(-1, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1242, 38)
        Me.Panel1.TabIndex = 35
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(1038, -2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 42)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "ALEX"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.MenuStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip1.Font = New System.Drawing.Font("Saysettha OT", 14.0!)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ຂມນກຽວຂອງToolStripMenuItem, Me.ຂມນການເຄອນໄຫວToolStripMenuItem, Me.ລາຍງານການເງນToolStripMenuItem, Me.ToolStripMenuItem45, Me.LaoToolStripMenuItem, Me.EToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip1.Size = New System.Drawing.Size(1238, 34)
        Me.MenuStrip1.TabIndex = 31
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripSeparator49, Me.ສາລະບານບນຊToolStripMenuItem, Me.ToolStripSeparator32, Me.ToolStripMenuItem4, Me.ToolStripMenuItem23, Me.ToolStripMenuItem5, Me.ToolStripSeparator50, Me.ToolStripMenuItem17, Me.ToolStripSeparator39, Me.ປດບນຊປະຈໍາເດອນToolStripMenuItem, Me.ToolStripSeparator35, Me.ToolStripMenuItem6, Me.ລາຍການໜວຍງານToolStripMenuItem, Me.ລາຍການທະນາຄານToolStripMenuItem, Me.ລາຍການບນຊເງນຝາກToolStripMenuItem, Me.ToolStripSeparator52, Me.ToolStripMenuItem11, Me.ToolStripSeparator33, Me.ລບຂມນທງໝດToolStripMenuItem, Me.ToolStripSeparator66, Me.ແຈງການToolStripMenuItem, Me.ToolStripSeparator74, Me.ToolStripMenuItem18})
        Me.ToolStripMenuItem2.Font = New System.Drawing.Font("Saysettha OT", 14.0!)
        Me.ToolStripMenuItem2.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(73, 30)
        Me.ToolStripMenuItem2.Tag = "1100"
        Me.ToolStripMenuItem2.Text = "ລະບົບ"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem3.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem3.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(335, 36)
        Me.ToolStripMenuItem3.Tag = "1102"
        Me.ToolStripMenuItem3.Text = "ຂໍ້ມູນສໍານັກງານ..."
        '
        'ToolStripSeparator49
        '
        Me.ToolStripSeparator49.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator49.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        Me.ToolStripSeparator49.Size = New System.Drawing.Size(332, 6)
        '
        'ສາລະບານບນຊToolStripMenuItem
        '
        Me.ສາລະບານບນຊToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ສາລະບານບນຊToolStripMenuItem.Name = "ສາລະບານບນຊToolStripMenuItem"
        Me.ສາລະບານບນຊToolStripMenuItem.Size = New System.Drawing.Size(335, 36)
        Me.ສາລະບານບນຊToolStripMenuItem.Tag = "9078"
        Me.ສາລະບານບນຊToolStripMenuItem.Text = "ສາລະບານບັນຊີ"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator32.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(332, 6)
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem4.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem4.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(335, 36)
        Me.ToolStripMenuItem4.Tag = "1088"
        Me.ToolStripMenuItem4.Text = "ຕັ້ງວັນທີ່ເຮັດວຽກ..."
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(335, 36)
        Me.ToolStripMenuItem23.Text = "ຕັ້ງຄ່າ ສຳປະສິດ"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem5.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem5.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(335, 36)
        Me.ToolStripMenuItem5.Tag = "1110"
        Me.ToolStripMenuItem5.Text = "ຕັ້ງຄ່າ ອັດຕາແລກປ່ຽນ..."
        '
        'ToolStripSeparator50
        '
        Me.ToolStripSeparator50.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator50.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        Me.ToolStripSeparator50.Size = New System.Drawing.Size(332, 6)
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem17.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem17.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(335, 36)
        Me.ToolStripMenuItem17.Tag = "1101"
        Me.ToolStripMenuItem17.Text = "ສຳຮອງຂໍ້ມູນ..."
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator39.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(332, 6)
        '
        'ປດບນຊປະຈໍາເດອນToolStripMenuItem
        '
        Me.ປດບນຊປະຈໍາເດອນToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ປດບນຊປະຈໍາເດອນToolStripMenuItem.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ປດບນຊປະຈໍາເດອນToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ປດບນຊປະຈໍາເດອນToolStripMenuItem.Name = "ປດບນຊປະຈໍາເດອນToolStripMenuItem"
        Me.ປດບນຊປະຈໍາເດອນToolStripMenuItem.Size = New System.Drawing.Size(335, 36)
        Me.ປດບນຊປະຈໍາເດອນToolStripMenuItem.Tag = "1209"
        Me.ປດບນຊປະຈໍາເດອນToolStripMenuItem.Text = "ປິດບັນຊີປະຈຳປີ"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator35.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(332, 6)
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem6.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem6.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(335, 36)
        Me.ToolStripMenuItem6.Tag = "1103"
        Me.ToolStripMenuItem6.Text = "ລາຍການພະນັກງານ..."
        '
        'ລາຍການໜວຍງານToolStripMenuItem
        '
        Me.ລາຍການໜວຍງານToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການໜວຍງານToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການໜວຍງານToolStripMenuItem.Name = "ລາຍການໜວຍງານToolStripMenuItem"
        Me.ລາຍການໜວຍງານToolStripMenuItem.Size = New System.Drawing.Size(335, 36)
        Me.ລາຍການໜວຍງານToolStripMenuItem.Text = "ລາຍການໜ່ວຍງານ"
        '
        'ລາຍການທະນາຄານToolStripMenuItem
        '
        Me.ລາຍການທະນາຄານToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການທະນາຄານToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການທະນາຄານToolStripMenuItem.Name = "ລາຍການທະນາຄານToolStripMenuItem"
        Me.ລາຍການທະນາຄານToolStripMenuItem.Size = New System.Drawing.Size(335, 36)
        Me.ລາຍການທະນາຄານToolStripMenuItem.Text = "ລາຍການທະນາຄານ"
        '
        'ລາຍການບນຊເງນຝາກToolStripMenuItem
        '
        Me.ລາຍການບນຊເງນຝາກToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການບນຊເງນຝາກToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການບນຊເງນຝາກToolStripMenuItem.Name = "ລາຍການບນຊເງນຝາກToolStripMenuItem"
        Me.ລາຍການບນຊເງນຝາກToolStripMenuItem.Size = New System.Drawing.Size(335, 36)
        Me.ລາຍການບນຊເງນຝາກToolStripMenuItem.Text = "ລາຍການບັນຊີເງິນຝາກ"
        '
        'ToolStripSeparator52
        '
        Me.ToolStripSeparator52.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator52.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        Me.ToolStripSeparator52.Size = New System.Drawing.Size(332, 6)
        Me.ToolStripSeparator52.Visible = False
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem12, Me.ToolStripMenuItem13})
        Me.ToolStripMenuItem11.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem11.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(335, 36)
        Me.ToolStripMenuItem11.Tag = "1106"
        Me.ToolStripMenuItem11.Text = "ລະບົບຄວາມປອດໄພ"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem12.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem12.Image = My.Resources.Resources.Mystery_Network_Neighborhood
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(332, 36)
        Me.ToolStripMenuItem12.Tag = "1107"
        Me.ToolStripMenuItem12.Text = "ຂໍ້ມູນ ຜູ້ນໍາໃຊ້ໂປຣແກຣມ"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem13.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(332, 36)
        Me.ToolStripMenuItem13.Tag = "1108"
        Me.ToolStripMenuItem13.Text = "ການປ່ຽນ ລະຫັດຜ່ານ"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator33.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(332, 6)
        '
        'ລບຂມນທງໝດToolStripMenuItem
        '
        Me.ລບຂມນທງໝດToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລບຂມນທງໝດToolStripMenuItem.Name = "ລບຂມນທງໝດToolStripMenuItem"
        Me.ລບຂມນທງໝດToolStripMenuItem.Size = New System.Drawing.Size(335, 36)
        Me.ລບຂມນທງໝດToolStripMenuItem.Tag = "9079"
        Me.ລບຂມນທງໝດToolStripMenuItem.Text = "ລຶບຂໍ້ມູນທັງໝົດ"
        '
        'ToolStripSeparator66
        '
        Me.ToolStripSeparator66.Name = "ToolStripSeparator66"
        Me.ToolStripSeparator66.Size = New System.Drawing.Size(332, 6)
        '
        'ແຈງການToolStripMenuItem
        '
        Me.ແຈງການToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ແຈງການToolStripMenuItem.Name = "ແຈງການToolStripMenuItem"
        Me.ແຈງການToolStripMenuItem.Size = New System.Drawing.Size(335, 36)
        Me.ແຈງການToolStripMenuItem.Text = "ແຈ້ງການ"
        '
        'ToolStripSeparator74
        '
        Me.ToolStripSeparator74.Name = "ToolStripSeparator74"
        Me.ToolStripSeparator74.Size = New System.Drawing.Size(332, 6)
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem18.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem18.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(335, 36)
        Me.ToolStripMenuItem18.Tag = "1109"
        Me.ToolStripMenuItem18.Text = "ອອກຈາກໂປຣແກຣມ"
        '
        'ຂມນກຽວຂອງToolStripMenuItem
        '
        Me.ຂມນກຽວຂອງToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ລາຍການຜໃຫທນToolStripMenuItem, Me.ລາຍການລງບນຊທວໄປToolStripMenuItem1, Me.ລາຍການຂມນລາຍຮບToolStripMenuItem, Me.ລາຍການຂມນລາຍຈາຍToolStripMenuItem, Me.ລາຍການຂມນໝວດບນຊToolStripMenuItem, Me.ລາຍການຂມນສາລະບານບນຊToolStripMenuItem, Me.ToolStripSeparator41, Me.ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem, Me.ລາຍການບນຊງບປະມານToolStripMenuItem, Me.ToolStripSeparator47, Me.ລາຍການປບປງງບປະມານToolStripMenuItem, Me.ToolStripSeparator48, Me.ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem, Me.ແຜນລາຍຈຍToolStripMenuItem, Me.ບນທກລາຍການບລມາດນຳToolStripMenuItem, Me.ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem, Me.ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem, Me.ຂມນທຖກລບToolStripMenuItem})
        Me.ຂມນກຽວຂອງToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ຂມນກຽວຂອງToolStripMenuItem.Name = "ຂມນກຽວຂອງToolStripMenuItem"
        Me.ຂມນກຽວຂອງToolStripMenuItem.Size = New System.Drawing.Size(151, 30)
        Me.ຂມນກຽວຂອງToolStripMenuItem.Tag = "9080"
        Me.ຂມນກຽວຂອງToolStripMenuItem.Text = "ປຶ້ມບັນຊີປະຈຳວັນ"
        '
        'ລາຍການຜໃຫທນToolStripMenuItem
        '
        Me.ລາຍການຜໃຫທນToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການຜໃຫທນToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການຜໃຫທນToolStripMenuItem.Name = "ລາຍການຜໃຫທນToolStripMenuItem"
        Me.ລາຍການຜໃຫທນToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການຜໃຫທນToolStripMenuItem.Tag = "9081"
        Me.ລາຍການຜໃຫທນToolStripMenuItem.Text = "ປຶ້ມບັນຊີປະຈຳວັນທົ່ວໄປ"
        '
        'ລາຍການລງບນຊທວໄປToolStripMenuItem1
        '
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem1.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem1.Name = "ລາຍການລງບນຊທວໄປToolStripMenuItem1"
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem1.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem1.Text = "ລາຍການລົງບັນຊີທົ່ວໄປ"
        '
        'ລາຍການຂມນລາຍຮບToolStripMenuItem
        '
        Me.ລາຍການຂມນລາຍຮບToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການຂມນລາຍຮບToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການຂມນລາຍຮບToolStripMenuItem.Name = "ລາຍການຂມນລາຍຮບToolStripMenuItem"
        Me.ລາຍການຂມນລາຍຮບToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການຂມນລາຍຮບToolStripMenuItem.Text = "ລາຍການຂໍ້ມູນລາຍຮັບ"
        '
        'ລາຍການຂມນລາຍຈາຍToolStripMenuItem
        '
        Me.ລາຍການຂມນລາຍຈາຍToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການຂມນລາຍຈາຍToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການຂມນລາຍຈາຍToolStripMenuItem.Name = "ລາຍການຂມນລາຍຈາຍToolStripMenuItem"
        Me.ລາຍການຂມນລາຍຈາຍToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການຂມນລາຍຈາຍToolStripMenuItem.Text = "ລາຍການຂໍ້ມູນລາຍຈ່າຍ"
        '
        'ລາຍການຂມນໝວດບນຊToolStripMenuItem
        '
        Me.ລາຍການຂມນໝວດບນຊToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການຂມນໝວດບນຊToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການຂມນໝວດບນຊToolStripMenuItem.Name = "ລາຍການຂມນໝວດບນຊToolStripMenuItem"
        Me.ລາຍການຂມນໝວດບນຊToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການຂມນໝວດບນຊToolStripMenuItem.Tag = "9082"
        Me.ລາຍການຂມນໝວດບນຊToolStripMenuItem.Text = "ເຂົ້າຂໍ້ມູນເຄື່ອນໄຫວປະຈຳວັນ"
        '
        'ລາຍການຂມນສາລະບານບນຊToolStripMenuItem
        '
        Me.ລາຍການຂມນສາລະບານບນຊToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການຂມນສາລະບານບນຊToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການຂມນສາລະບານບນຊToolStripMenuItem.Name = "ລາຍການຂມນສາລະບານບນຊToolStripMenuItem"
        Me.ລາຍການຂມນສາລະບານບນຊToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການຂມນສາລະບານບນຊToolStripMenuItem.Tag = "9083"
        Me.ລາຍການຂມນສາລະບານບນຊToolStripMenuItem.Text = "ປັບປຸງບັນຊີເງິນຕາ"
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator41.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(333, 6)
        '
        'ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem
        '
        Me.ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem.Name = "ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem"
        Me.ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem.Tag = "9084"
        Me.ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem.Text = "ປະຈຳວັນລາຍການປັບປຸງ"
        '
        'ລາຍການບນຊງບປະມານToolStripMenuItem
        '
        Me.ລາຍການບນຊງບປະມານToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການບນຊງບປະມານToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການບນຊງບປະມານToolStripMenuItem.Name = "ລາຍການບນຊງບປະມານToolStripMenuItem"
        Me.ລາຍການບນຊງບປະມານToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການບນຊງບປະມານToolStripMenuItem.Tag = "9085"
        Me.ລາຍການບນຊງບປະມານToolStripMenuItem.Text = "ເຂົ້າຂໍ້ມູນເຄື່ອນໄຫວລາຍການປັບປຸງ"
        '
        'ToolStripSeparator47
        '
        Me.ToolStripSeparator47.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator47.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        Me.ToolStripSeparator47.Size = New System.Drawing.Size(333, 6)
        '
        'ລາຍການປບປງງບປະມານToolStripMenuItem
        '
        Me.ລາຍການປບປງງບປະມານToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການປບປງງບປະມານToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການປບປງງບປະມານToolStripMenuItem.Name = "ລາຍການປບປງງບປະມານToolStripMenuItem"
        Me.ລາຍການປບປງງບປະມານToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການປບປງງບປະມານToolStripMenuItem.Tag = "9086"
        Me.ລາຍການປບປງງບປະມານToolStripMenuItem.Text = "ຍອດຍົກມາເບື້ອງຕົ້ນ"
        '
        'ToolStripSeparator48
        '
        Me.ToolStripSeparator48.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator48.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        Me.ToolStripSeparator48.Size = New System.Drawing.Size(333, 6)
        '
        'ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem
        '
        Me.ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem.Name = "ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem"
        Me.ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem.Tag = "9087"
        Me.ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem.Text = "ເປີດປຶ້ມບັນຊີປະຈຳວັນ"
        '
        'ແຜນລາຍຈຍToolStripMenuItem
        '
        Me.ແຜນລາຍຈຍToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ແຜນລາຍຈຍToolStripMenuItem.Name = "ແຜນລາຍຈຍToolStripMenuItem"
        Me.ແຜນລາຍຈຍToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ແຜນລາຍຈຍToolStripMenuItem.Tag = "9088"
        Me.ແຜນລາຍຈຍToolStripMenuItem.Text = "ແຜນລາຍຈ່າຍ"
        '
        'ບນທກລາຍການບລມາດນຳToolStripMenuItem
        '
        Me.ບນທກລາຍການບລມາດນຳToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ບນທກລາຍການບລມາດນຳToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ບນທກລາຍການບລມາດນຳToolStripMenuItem.Name = "ບນທກລາຍການບລມາດນຳToolStripMenuItem"
        Me.ບນທກລາຍການບລມາດນຳToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ບນທກລາຍການບລມາດນຳToolStripMenuItem.Text = "ບັນທຶກລາຍການບໍລິມາດນ້ຳ"
        '
        'ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem
        '
        Me.ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem.Name = "ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem"
        Me.ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem.Text = "ຕາຕະລາງຄ່າເສື່ອມມູນຄ່າ ແລະ ເງິນແຮ"
        '
        'ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem
        '
        Me.ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem.Name = "ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem"
        Me.ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem.Text = "ຕາຕະລາງກຳນົດເວລາ ໜີ້ຕ້ອງຮັບ ແລະ ໜີ້ຕ້ອງສົ່ງ"
        '
        'ຂມນທຖກລບToolStripMenuItem
        '
        Me.ຂມນທຖກລບToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ຂມນທຖກລບToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ປມບນຊປະຈຳວນທວໄປToolStripMenuItem})
        Me.ຂມນທຖກລບToolStripMenuItem.Name = "ຂມນທຖກລບToolStripMenuItem"
        Me.ຂມນທຖກລບToolStripMenuItem.Size = New System.Drawing.Size(336, 36)
        Me.ຂມນທຖກລບToolStripMenuItem.Tag = "9089"
        Me.ຂມນທຖກລບToolStripMenuItem.Text = "ຂໍ້ມູນທີ່ຖືກລຶບ"
        Me.ຂມນທຖກລບToolStripMenuItem.Visible = False
        '
        'ປມບນຊປະຈຳວນທວໄປToolStripMenuItem
        '
        Me.ປມບນຊປະຈຳວນທວໄປToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ປມບນຊປະຈຳວນທວໄປToolStripMenuItem.Name = "ປມບນຊປະຈຳວນທວໄປToolStripMenuItem"
        Me.ປມບນຊປະຈຳວນທວໄປToolStripMenuItem.Size = New System.Drawing.Size(258, 36)
        Me.ປມບນຊປະຈຳວນທວໄປToolStripMenuItem.Tag = "9090"
        Me.ປມບນຊປະຈຳວນທວໄປToolStripMenuItem.Text = "ປຶ້ມບັນຊີປະຈຳວັນທົ່ວໄປ"
        '
        'ຂມນການເຄອນໄຫວToolStripMenuItem
        '
        Me.ຂມນການເຄອນໄຫວToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ລາຍການລງບນຊທວໄປToolStripMenuItem, Me.ToolStripSeparator73, Me.ປມບນຊປະຈາວນທວໄປToolStripMenuItem, Me.ToolStripMenuItem24, Me.ລາຍການປບປງToolStripMenuItem, Me.ລາຍການປບປງເງນຕາToolStripMenuItem, Me.ToolStripSeparator36, Me.ໃບດນດຽງປະຈຳວນToolStripMenuItem, Me.ໃບດນດຽງບນຊToolStripMenuItem, Me.ToolStripSeparator45, Me.ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem, Me.ToolStripSeparator100, Me.ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem, Me.ToolStripSeparator40, Me.ໃບດນດຽງປະຈຳປToolStripMenuItem})
        Me.ຂມນການເຄອນໄຫວToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ຂມນການເຄອນໄຫວToolStripMenuItem.Name = "ຂມນການເຄອນໄຫວToolStripMenuItem"
        Me.ຂມນການເຄອນໄຫວToolStripMenuItem.Size = New System.Drawing.Size(199, 30)
        Me.ຂມນການເຄອນໄຫວToolStripMenuItem.Tag = "9091"
        Me.ຂມນການເຄອນໄຫວToolStripMenuItem.Text = "ເອກະສານລາຍງານບັນຊີ"
        '
        'ລາຍການລງບນຊທວໄປToolStripMenuItem
        '
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem.Name = "ລາຍການລງບນຊທວໄປToolStripMenuItem"
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem.Size = New System.Drawing.Size(386, 36)
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem.Tag = "9092"
        Me.ລາຍການລງບນຊທວໄປToolStripMenuItem.Text = "ພິມປຶ້ມບັນຊີປະຈຳວັນທົ່ວໄປ"
        '
        'ToolStripSeparator73
        '
        Me.ToolStripSeparator73.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator73.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator73.Name = "ToolStripSeparator73"
        Me.ToolStripSeparator73.Size = New System.Drawing.Size(383, 6)
        '
        'ປມບນຊປະຈາວນທວໄປToolStripMenuItem
        '
        Me.ປມບນຊປະຈາວນທວໄປToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ປມບນຊປະຈາວນທວໄປToolStripMenuItem.Name = "ປມບນຊປະຈາວນທວໄປToolStripMenuItem"
        Me.ປມບນຊປະຈາວນທວໄປToolStripMenuItem.Size = New System.Drawing.Size(386, 36)
        Me.ປມບນຊປະຈາວນທວໄປToolStripMenuItem.Tag = "9093"
        Me.ປມບນຊປະຈາວນທວໄປToolStripMenuItem.Text = "ປຶ້ມບັນຊີໃຫຍ່ແຍກປະເພດ"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem24.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.Size = New System.Drawing.Size(386, 36)
        Me.ToolStripMenuItem24.Tag = "9130"
        Me.ToolStripMenuItem24.Text = "ປຶ້ມບັນຊີໃຫຍ່ແຍກປະເພດ ແບບ 2 (ເກົ່າ)"
        '
        'ລາຍການປບປງToolStripMenuItem
        '
        Me.ລາຍການປບປງToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການປບປງToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການປບປງToolStripMenuItem.Name = "ລາຍການປບປງToolStripMenuItem"
        Me.ລາຍການປບປງToolStripMenuItem.Size = New System.Drawing.Size(386, 36)
        Me.ລາຍການປບປງToolStripMenuItem.Tag = "9094"
        Me.ລາຍການປບປງToolStripMenuItem.Text = "ປຶ້ມບັນຊີໃຫຍ່ແຍກປະເພດ ແບບ 2"
        '
        'ລາຍການປບປງເງນຕາToolStripMenuItem
        '
        Me.ລາຍການປບປງເງນຕາToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຍການປບປງເງນຕາToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຍການປບປງເງນຕາToolStripMenuItem.Name = "ລາຍການປບປງເງນຕາToolStripMenuItem"
        Me.ລາຍການປບປງເງນຕາToolStripMenuItem.Size = New System.Drawing.Size(386, 36)
        Me.ລາຍການປບປງເງນຕາToolStripMenuItem.Tag = "9095"
        Me.ລາຍການປບປງເງນຕາToolStripMenuItem.Text = "ແຍກປະເພດຕາມມູນຄ່າເດີມ"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator36.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(383, 6)
        '
        'ໃບດນດຽງປະຈຳວນToolStripMenuItem
        '
        Me.ໃບດນດຽງປະຈຳວນToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບດນດຽງປະຈຳວນToolStripMenuItem.Name = "ໃບດນດຽງປະຈຳວນToolStripMenuItem"
        Me.ໃບດນດຽງປະຈຳວນToolStripMenuItem.Size = New System.Drawing.Size(386, 36)
        Me.ໃບດນດຽງປະຈຳວນToolStripMenuItem.Tag = "9096"
        Me.ໃບດນດຽງປະຈຳວນToolStripMenuItem.Text = "ໃບດູນດ່ຽງປະຈຳວັນ"
        '
        'ໃບດນດຽງບນຊToolStripMenuItem
        '
        Me.ໃບດນດຽງບນຊToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບດນດຽງບນຊToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ໃບດນດຽງບນຊToolStripMenuItem.Name = "ໃບດນດຽງບນຊToolStripMenuItem"
        Me.ໃບດນດຽງບນຊToolStripMenuItem.Size = New System.Drawing.Size(386, 36)
        Me.ໃບດນດຽງບນຊToolStripMenuItem.Text = "ໃບດູນດ່ຽງບັນຊີ"
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.ToolStripSeparator45.Size = New System.Drawing.Size(383, 6)
        '
        'ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem
        '
        Me.ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem.Name = "ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem"
        Me.ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem.Size = New System.Drawing.Size(386, 36)
        Me.ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem.Tag = "9100"
        Me.ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem.Text = "ໃບດູນດ່ຽງ 10 ຫ້ອງ"
        '
        'ToolStripSeparator100
        '
        Me.ToolStripSeparator100.Name = "ToolStripSeparator100"
        Me.ToolStripSeparator100.Size = New System.Drawing.Size(383, 6)
        Me.ToolStripSeparator100.Visible = False
        '
        'ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem
        '
        Me.ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem.Name = "ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem"
        Me.ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem.Size = New System.Drawing.Size(386, 36)
        Me.ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem.Tag = "9101"
        Me.ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem.Text = "ໃບດູນດ່ຽງປະຈຳງວດ 6 ຫ້ອງ"
        Me.ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(383, 6)
        '
        'ໃບດນດຽງປະຈຳປToolStripMenuItem
        '
        Me.ໃບດນດຽງປະຈຳປToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບດນດຽງປະຈຳປToolStripMenuItem.Name = "ໃບດນດຽງປະຈຳປToolStripMenuItem"
        Me.ໃບດນດຽງປະຈຳປToolStripMenuItem.Size = New System.Drawing.Size(386, 36)
        Me.ໃບດນດຽງປະຈຳປToolStripMenuItem.Tag = "9104"
        Me.ໃບດນດຽງປະຈຳປToolStripMenuItem.Text = "ໃບດູນດ່ຽງປະຈຳປີ"
        '
        'ລາຍງານການເງນToolStripMenuItem
        '
        Me.ລາຍງານການເງນToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ໃບສະຫບຊບສມບດToolStripMenuItem1, Me.ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem, Me.ToolStripSeparator53, Me.ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1, Me.ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem, Me.ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem, Me.ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem, Me.ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem, Me.ToolStripSeparator54, Me.ToolStripMenuItem8, Me.ToolStripSeparator67, Me.ToolStripMenuItem9, Me.ToolStripSeparator57, Me.ToolStripMenuItem10, Me.ToolStripSeparator63, Me.ToolStripMenuItem19, Me.ToolStripSeparator68, Me.ToolStripMenuItem20, Me.ToolStripMenuItem21, Me.ToolStripMenuItem22, Me.ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem, Me.ຕາຕະລາງCVMToolStripMenuItem, Me.ລາຄາສຳເລດຮບນຳToolStripMenuItem, Me.ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem, Me.ToolStripSeparator72, Me.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem, Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1, Me.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem, Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2})
        Me.ລາຍງານການເງນToolStripMenuItem.Name = "ລາຍງານການເງນToolStripMenuItem"
        Me.ລາຍງານການເງນToolStripMenuItem.Size = New System.Drawing.Size(224, 30)
        Me.ລາຍງານການເງນToolStripMenuItem.Tag = "9105"
        Me.ລາຍງານການເງນToolStripMenuItem.Text = "ເອກະສານລາຍງານສັງເຄາະ"
        '
        'ໃບສະຫບຊບສມບດToolStripMenuItem1
        '
        Me.ໃບສະຫບຊບສມບດToolStripMenuItem1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບສະຫບຊບສມບດToolStripMenuItem1.ForeColor = System.Drawing.Color.Black
        Me.ໃບສະຫບຊບສມບດToolStripMenuItem1.Name = "ໃບສະຫບຊບສມບດToolStripMenuItem1"
        Me.ໃບສະຫບຊບສມບດToolStripMenuItem1.Size = New System.Drawing.Size(469, 36)
        Me.ໃບສະຫບຊບສມບດToolStripMenuItem1.Tag = "1400"
        Me.ໃບສະຫບຊບສມບດToolStripMenuItem1.Text = "ໃບສະຫຼຸບຊັບສົມບັດ (ຊັບສິນ)"
        '
        'ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem
        '
        Me.ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem.Name = "ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem"
        Me.ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem.Tag = "1500"
        Me.ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem.Text = "ໃບສະຫຼຸບຊັບສົມບັດ (ໜີ້ສິນ)"
        '
        'ToolStripSeparator53
        '
        Me.ToolStripSeparator53.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator53.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        Me.ToolStripSeparator53.Size = New System.Drawing.Size(466, 6)
        '
        'ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1
        '
        Me.ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1.ForeColor = System.Drawing.Color.Black
        Me.ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1.Name = "ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1"
        Me.ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1.Size = New System.Drawing.Size(469, 36)
        Me.ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1.Tag = "1312"
        Me.ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ແບບກຳນົດ)"
        '
        'ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem
        '
        Me.ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem.Name = "ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem"
        Me.ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem.Tag = "1313"
        Me.ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ແບບທົ່ວໄປ)"
        '
        'ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem
        '
        Me.ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem.Name = "ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem"
        Me.ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມແຜນການ)"
        '
        'ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem
        '
        Me.ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem.Name = "ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem"
        Me.ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ໃນທຸລະກິດ)"
        '
        'ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem
        '
        Me.ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem.Name = "ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem"
        Me.ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ນອກທຸລະກິດ)"
        '
        'ToolStripSeparator54
        '
        Me.ToolStripSeparator54.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator54.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator54.Name = "ToolStripSeparator54"
        Me.ToolStripSeparator54.Size = New System.Drawing.Size(466, 6)
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem8.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(469, 36)
        Me.ToolStripMenuItem8.Tag = "9110"
        Me.ToolStripMenuItem8.Text = "ຕາຕະລາງຜົນຕາມຂັ້ນຕອນຄຸ້ມຄອງ"
        Me.ToolStripMenuItem8.Visible = False
        '
        'ToolStripSeparator67
        '
        Me.ToolStripSeparator67.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator67.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator67.Name = "ToolStripSeparator67"
        Me.ToolStripSeparator67.Size = New System.Drawing.Size(466, 6)
        Me.ToolStripSeparator67.Visible = False
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(469, 36)
        Me.ToolStripMenuItem9.Tag = "9111"
        Me.ToolStripMenuItem9.Text = "ໃບລາຍງານລະດັບຖານະການເງິນ"
        '
        'ToolStripSeparator57
        '
        Me.ToolStripSeparator57.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator57.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator57.Name = "ToolStripSeparator57"
        Me.ToolStripSeparator57.Size = New System.Drawing.Size(466, 6)
        Me.ToolStripSeparator57.Visible = False
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem14, Me.ToolStripMenuItem15, Me.ToolStripMenuItem16})
        Me.ToolStripMenuItem10.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(469, 36)
        Me.ToolStripMenuItem10.Tag = "9112"
        Me.ToolStripMenuItem10.Text = "ຕາຕະລາງວິໄຈການປະກອບທຶນ"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(294, 36)
        Me.ToolStripMenuItem14.Tag = "9122"
        Me.ToolStripMenuItem14.Text = "ຕາຕະລາງທີ1"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(294, 36)
        Me.ToolStripMenuItem15.Tag = "9123"
        Me.ToolStripMenuItem15.Text = "ຕາຕະລາງທີ2"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(294, 36)
        Me.ToolStripMenuItem16.Tag = "9124"
        Me.ToolStripMenuItem16.Text = "ຕາຕະລາງທີ3 (ເງິນສັງລວມ)"
        '
        'ToolStripSeparator63
        '
        Me.ToolStripSeparator63.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator63.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator63.Name = "ToolStripSeparator63"
        Me.ToolStripSeparator63.Size = New System.Drawing.Size(466, 6)
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(469, 36)
        Me.ToolStripMenuItem19.Tag = "9113"
        Me.ToolStripMenuItem19.Text = "ຕາຕະລາງຫັກຄ່າຫຼຸ້ຍຫ້ຽນ"
        '
        'ToolStripSeparator68
        '
        Me.ToolStripSeparator68.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator68.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator68.Name = "ToolStripSeparator68"
        Me.ToolStripSeparator68.Size = New System.Drawing.Size(466, 6)
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(469, 36)
        Me.ToolStripMenuItem20.Tag = "9114"
        Me.ToolStripMenuItem20.Text = "ຕາຕະລາງຄ່າເສື່ອມມູນຄ່າ ແລະ ເງິນແຮ"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(469, 36)
        Me.ToolStripMenuItem21.Tag = "9115"
        Me.ToolStripMenuItem21.Text = "ຕາຕະລາງກຳນົດເວລາ ໜີ້ຕ້ອງຮັບ ແລະ ໜີ້ຕ້ອງສົ່ງ "
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(469, 36)
        Me.ToolStripMenuItem22.Tag = "9116"
        Me.ToolStripMenuItem22.Text = "ໃບສະຫຼຸບລາຍຈ່າຍ ທຽບກັບແຜນການ"
        '
        'ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem
        '
        Me.ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem.Name = "ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem"
        Me.ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem.Text = "ຕາຕະລາງຕົວຊີ້ວັດທາງດ້ານການເງິນ (KPI)"
        '
        'ຕາຕະລາງCVMToolStripMenuItem
        '
        Me.ຕາຕະລາງCVMToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ຕາຕະລາງCVMToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ຕາຕະລາງCVMToolStripMenuItem.Name = "ຕາຕະລາງCVMToolStripMenuItem"
        Me.ຕາຕະລາງCVMToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ຕາຕະລາງCVMToolStripMenuItem.Text = "ຕາຕະລາງ CVM"
        '
        'ລາຄາສຳເລດຮບນຳToolStripMenuItem
        '
        Me.ລາຄາສຳເລດຮບນຳToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຄາສຳເລດຮບນຳToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຄາສຳເລດຮບນຳToolStripMenuItem.Name = "ລາຄາສຳເລດຮບນຳToolStripMenuItem"
        Me.ລາຄາສຳເລດຮບນຳToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ລາຄາສຳເລດຮບນຳToolStripMenuItem.Text = "ລາຄາສຳເລັດຮູບນ້ຳ"
        '
        'ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem
        '
        Me.ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem.Name = "ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem"
        Me.ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem.Text = "ລາຄາສຳເລັດຮູບຕິດຕັ້ງ"
        '
        'ToolStripSeparator72
        '
        Me.ToolStripSeparator72.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator72.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator72.Name = "ToolStripSeparator72"
        Me.ToolStripSeparator72.Size = New System.Drawing.Size(466, 6)
        '
        'ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem
        '
        Me.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem.Name = "ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem"
        Me.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem.Tag = "1504"
        Me.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem.Text = "ໃບລາຍງານສ່ວນປ່ຽນແປງທຶນຕົນເອງ"
        Me.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem.Visible = False
        '
        'ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1
        '
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1.ForeColor = System.Drawing.Color.Black
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1.Name = "ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1"
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1.Size = New System.Drawing.Size(469, 36)
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1.Tag = "1314"
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1.Text = "ໃບລາຍງານກະແສເງິນສົດ (ທາງກົງ)"
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1.Visible = False
        '
        'ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem
        '
        Me.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem.Name = "ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem"
        Me.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem.Size = New System.Drawing.Size(469, 36)
        Me.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem.Tag = "1315"
        Me.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem.Text = "ໃບລາຍງານກະແສເງິນສົດ (ທາງອ້ອມ)"
        Me.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem.Visible = False
        '
        'ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2
        '
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2.ForeColor = System.Drawing.Color.Black
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2.Name = "ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2"
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2.Size = New System.Drawing.Size(469, 36)
        Me.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2.Text = "ໃບລາຍງານກະແສເງິນສົດ (ທາງກົງ)"
        '
        'ToolStripMenuItem45
        '
        Me.ToolStripMenuItem45.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ປຽນຜໃຊToolStripMenuItem, Me.ToolStripSeparator101, Me.ToolStripMenuItem47, Me.ToolStripSeparator69, Me.ToolStripMenuItem48, Me.ToolStripSeparator70, Me.ToolStripMenuItem53, Me.ToolStripSeparator44, Me.ToolStripMenuItem54, Me.ToolStripSeparator71, Me.ຂມນການໃຊງານLogToolStripMenuItem, Me.ToolStripSeparator75, Me.ປບປງລະບບToolStripMenuItem})
        Me.ToolStripMenuItem45.Font = New System.Drawing.Font("Saysettha OT", 14.0!)
        Me.ToolStripMenuItem45.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem45.Name = "ToolStripMenuItem45"
        Me.ToolStripMenuItem45.Size = New System.Drawing.Size(123, 30)
        Me.ToolStripMenuItem45.Tag = "1810"
        Me.ToolStripMenuItem45.Text = "ຂໍ້ມູນເພີ່ມເຕີມ"
        '
        'ປຽນຜໃຊToolStripMenuItem
        '
        Me.ປຽນຜໃຊToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ປຽນຜໃຊToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ປຽນຜໃຊToolStripMenuItem.Name = "ປຽນຜໃຊToolStripMenuItem"
        Me.ປຽນຜໃຊToolStripMenuItem.Size = New System.Drawing.Size(271, 36)
        Me.ປຽນຜໃຊToolStripMenuItem.Tag = "1820"
        Me.ປຽນຜໃຊToolStripMenuItem.Text = "ປ່ຽນຜູ້ໃຊ້"
        '
        'ToolStripSeparator101
        '
        Me.ToolStripSeparator101.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator101.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator101.Name = "ToolStripSeparator101"
        Me.ToolStripSeparator101.Size = New System.Drawing.Size(268, 6)
        '
        'ToolStripMenuItem47
        '
        Me.ToolStripMenuItem47.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem47.Font = New System.Drawing.Font("Saysettha OT", 14.0!)
        Me.ToolStripMenuItem47.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem47.Name = "ToolStripMenuItem47"
        Me.ToolStripMenuItem47.Size = New System.Drawing.Size(271, 36)
        Me.ToolStripMenuItem47.Tag = "1812"
        Me.ToolStripMenuItem47.Text = "ຈັກຄິດໄລ່"
        '
        'ToolStripSeparator69
        '
        Me.ToolStripSeparator69.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator69.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator69.Name = "ToolStripSeparator69"
        Me.ToolStripSeparator69.Size = New System.Drawing.Size(268, 6)
        '
        'ToolStripMenuItem48
        '
        Me.ToolStripMenuItem48.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem48.Font = New System.Drawing.Font("Saysettha OT", 14.0!)
        Me.ToolStripMenuItem48.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem48.Name = "ToolStripMenuItem48"
        Me.ToolStripMenuItem48.Size = New System.Drawing.Size(271, 36)
        Me.ToolStripMenuItem48.Tag = "1813"
        Me.ToolStripMenuItem48.Text = "ການປ່ຽນຮູບພາບເບື້ອງຫຼັງ"
        '
        'ToolStripSeparator70
        '
        Me.ToolStripSeparator70.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator70.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator70.Name = "ToolStripSeparator70"
        Me.ToolStripSeparator70.Size = New System.Drawing.Size(268, 6)
        '
        'ToolStripMenuItem53
        '
        Me.ToolStripMenuItem53.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem53.Font = New System.Drawing.Font("Saysettha OT", 14.0!)
        Me.ToolStripMenuItem53.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem53.Name = "ToolStripMenuItem53"
        Me.ToolStripMenuItem53.Size = New System.Drawing.Size(271, 36)
        Me.ToolStripMenuItem53.Tag = "1814"
        Me.ToolStripMenuItem53.Text = "ການເຊື່ອມຕໍ່ກັບຖານຂໍ້ມູນ"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.BackColor = System.Drawing.Color.Blue
        Me.ToolStripSeparator44.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New System.Drawing.Size(268, 6)
        Me.ToolStripSeparator44.Visible = False
        '
        'ToolStripMenuItem54
        '
        Me.ToolStripMenuItem54.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripMenuItem54.Font = New System.Drawing.Font("Saysettha OT", 14.0!)
        Me.ToolStripMenuItem54.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem54.Name = "ToolStripMenuItem54"
        Me.ToolStripMenuItem54.Size = New System.Drawing.Size(271, 36)
        Me.ToolStripMenuItem54.Text = "ຂໍ້ມູນກ່ຽວຂ້ອງ"
        Me.ToolStripMenuItem54.Visible = False
        '
        'ToolStripSeparator71
        '
        Me.ToolStripSeparator71.Name = "ToolStripSeparator71"
        Me.ToolStripSeparator71.Size = New System.Drawing.Size(268, 6)
        '
        'ຂມນການໃຊງານLogToolStripMenuItem
        '
        Me.ຂມນການໃຊງານLogToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ຂມນການໃຊງານLogToolStripMenuItem.Name = "ຂມນການໃຊງານLogToolStripMenuItem"
        Me.ຂມນການໃຊງານLogToolStripMenuItem.Size = New System.Drawing.Size(271, 36)
        Me.ຂມນການໃຊງານLogToolStripMenuItem.Tag = "9134"
        Me.ຂມນການໃຊງານLogToolStripMenuItem.Text = "ຂໍ້ມູນການໃຊ້ງານ(Log)"
        '
        'ToolStripSeparator75
        '
        Me.ToolStripSeparator75.Name = "ToolStripSeparator75"
        Me.ToolStripSeparator75.Size = New System.Drawing.Size(268, 6)
        '
        'ປບປງລະບບToolStripMenuItem
        '
        Me.ປບປງລະບບToolStripMenuItem.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ປບປງລະບບToolStripMenuItem.Name = "ປບປງລະບບToolStripMenuItem"
        Me.ປບປງລະບບToolStripMenuItem.Size = New System.Drawing.Size(271, 36)
        Me.ປບປງລະບບToolStripMenuItem.Text = "ປັບປຸງລະບົບ"
        '
        'LaoToolStripMenuItem
        '
        Me.LaoToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.LaoToolStripMenuItem.Image = CType(resources.GetObject("LaoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LaoToolStripMenuItem.Name = "LaoToolStripMenuItem"
        Me.LaoToolStripMenuItem.Size = New System.Drawing.Size(54, 30)
        Me.LaoToolStripMenuItem.Tag = "1815"
        Me.LaoToolStripMenuItem.Text = "ລ"
        '
        'EToolStripMenuItem
        '
        Me.EToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.EToolStripMenuItem.Image = CType(resources.GetObject("EToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EToolStripMenuItem.Name = "EToolStripMenuItem"
        Me.EToolStripMenuItem.Size = New System.Drawing.Size(55, 30)
        Me.EToolStripMenuItem.Tag = "1816"
        Me.EToolStripMenuItem.Text = "E"
        '
        'Menu7
        '
        Me.Menu7.AutoSize = False
        Me.Menu7.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Menu7.BackgroundImage = CType(resources.GetObject("Menu7.BackgroundImage"), System.Drawing.Image)
        Me.Menu7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Menu7.Dock = System.Windows.Forms.DockStyle.None
        Me.Menu7.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Menu7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlssystem, Me.tlsAirline_Sell, Me.ToolStripMenuItem1, Me.tlslanguages, Me.tlswindow, Me.ToolStripMenuItem71})
        Me.Menu7.Location = New System.Drawing.Point(0, 63)
        Me.Menu7.Name = "Menu7"
        Me.Menu7.Size = New System.Drawing.Size(1140, 39)
        Me.Menu7.TabIndex = 0
        Me.Menu7.Tag = ""
        '
        'tlssystem
        '
        Me.tlssystem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsOffice, Me.tlsdate, Me.tlsRate, Me.ToolStripSeparator58, Me.tlsStaff, Me.tlsSec, Me.tlsSup, Me.tlsCus, Me.ToolStripSeparator37, Me.tlsWarehouse, Me.ToolStripSeparator59, Me.tlsSecurity, Me.ToolStripSeparator60, Me.tlsBalance, Me.ToolStripSeparator61, Me.tlsBackup, Me.ToolStripSeparator62, Me.tlsExit})
        Me.tlssystem.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlssystem.ForeColor = System.Drawing.Color.Navy
        Me.tlssystem.Name = "tlssystem"
        Me.tlssystem.Size = New System.Drawing.Size(73, 35)
        Me.tlssystem.Tag = "1"
        Me.tlssystem.Text = "ລະບົບ"
        '
        'tlsOffice
        '
        Me.tlsOffice.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsOffice.Name = "tlsOffice"
        Me.tlsOffice.Size = New System.Drawing.Size(214, 28)
        Me.tlsOffice.Tag = "8"
        Me.tlsOffice.Text = "ຂໍ້ມູນສໍານັກງານ"
        '
        'tlsdate
        '
        Me.tlsdate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsdate.Name = "tlsdate"
        Me.tlsdate.Size = New System.Drawing.Size(214, 28)
        Me.tlsdate.Tag = "12"
        Me.tlsdate.Text = "ຕັ້ງວັນທີ່ເຮັດວຽກ"
        '
        'tlsRate
        '
        Me.tlsRate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsRate.Name = "tlsRate"
        Me.tlsRate.Size = New System.Drawing.Size(214, 28)
        Me.tlsRate.Text = "ຕັ້ງຄ່າອັດຕາແລກປ່ຽນ"
        '
        'ToolStripSeparator58
        '
        Me.ToolStripSeparator58.Name = "ToolStripSeparator58"
        Me.ToolStripSeparator58.Size = New System.Drawing.Size(211, 6)
        '
        'tlsStaff
        '
        Me.tlsStaff.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsStaff.Name = "tlsStaff"
        Me.tlsStaff.Size = New System.Drawing.Size(214, 28)
        Me.tlsStaff.Text = "ລາຍການພະນັກງານ"
        '
        'tlsSec
        '
        Me.tlsSec.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsSec.Name = "tlsSec"
        Me.tlsSec.Size = New System.Drawing.Size(214, 28)
        Me.tlsSec.Text = "ລາຍການພາກສ່ວນ"
        Me.tlsSec.Visible = False
        '
        'tlsSup
        '
        Me.tlsSup.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsSup.Name = "tlsSup"
        Me.tlsSup.Size = New System.Drawing.Size(214, 28)
        Me.tlsSup.Text = "ລາຍການຜູ້ສະໜອງ"
        Me.tlsSup.Visible = False
        '
        'tlsCus
        '
        Me.tlsCus.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsCus.Name = "tlsCus"
        Me.tlsCus.Size = New System.Drawing.Size(214, 28)
        Me.tlsCus.Text = "ລາຍການລູກຄ້າ"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(211, 6)
        Me.ToolStripSeparator37.Visible = False
        '
        'tlsWarehouse
        '
        Me.tlsWarehouse.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsWarehouse.Name = "tlsWarehouse"
        Me.tlsWarehouse.Size = New System.Drawing.Size(214, 28)
        Me.tlsWarehouse.Text = "Warehouse"
        Me.tlsWarehouse.Visible = False
        '
        'ToolStripSeparator59
        '
        Me.ToolStripSeparator59.Name = "ToolStripSeparator59"
        Me.ToolStripSeparator59.Size = New System.Drawing.Size(211, 6)
        '
        'tlsSecurity
        '
        Me.tlsSecurity.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsUser, Me.tlsPass})
        Me.tlsSecurity.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsSecurity.Name = "tlsSecurity"
        Me.tlsSecurity.Size = New System.Drawing.Size(214, 28)
        Me.tlsSecurity.Text = "ລະບົບຄວາມປອດໄພ"
        '
        'tlsUser
        '
        Me.tlsUser.Name = "tlsUser"
        Me.tlsUser.Size = New System.Drawing.Size(225, 28)
        Me.tlsUser.Text = "ຂໍ້ມູນຜູ້ນໍາໃຊ້ໂປຣແກຣມ"
        '
        'tlsPass
        '
        Me.tlsPass.Name = "tlsPass"
        Me.tlsPass.Size = New System.Drawing.Size(225, 28)
        Me.tlsPass.Text = "ການປ່ຽນລະຫັດຜ່ານ"
        '
        'ToolStripSeparator60
        '
        Me.ToolStripSeparator60.Name = "ToolStripSeparator60"
        Me.ToolStripSeparator60.Size = New System.Drawing.Size(211, 6)
        '
        'tlsBalance
        '
        Me.tlsBalance.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsOpenBalance, Me.tlsCloseMonth})
        Me.tlsBalance.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsBalance.Name = "tlsBalance"
        Me.tlsBalance.Size = New System.Drawing.Size(214, 28)
        Me.tlsBalance.Text = "ການເຄືອນໄຫວບັນຊີ"
        Me.tlsBalance.Visible = False
        '
        'tlsOpenBalance
        '
        Me.tlsOpenBalance.Name = "tlsOpenBalance"
        Me.tlsOpenBalance.Size = New System.Drawing.Size(203, 28)
        Me.tlsOpenBalance.Text = "ຍອດຍົກປະຈໍາເດືອນ"
        '
        'tlsCloseMonth
        '
        Me.tlsCloseMonth.Name = "tlsCloseMonth"
        Me.tlsCloseMonth.Size = New System.Drawing.Size(203, 28)
        Me.tlsCloseMonth.Text = "ປິດບັນຊີປະຈໍາເດືອນ"
        '
        'ToolStripSeparator61
        '
        Me.ToolStripSeparator61.Name = "ToolStripSeparator61"
        Me.ToolStripSeparator61.Size = New System.Drawing.Size(211, 6)
        Me.ToolStripSeparator61.Visible = False
        '
        'tlsBackup
        '
        Me.tlsBackup.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsBackup.Name = "tlsBackup"
        Me.tlsBackup.Size = New System.Drawing.Size(214, 28)
        Me.tlsBackup.Text = "ການສໍາຮອງຂໍ້ມູນ"
        '
        'ToolStripSeparator62
        '
        Me.ToolStripSeparator62.Name = "ToolStripSeparator62"
        Me.ToolStripSeparator62.Size = New System.Drawing.Size(211, 6)
        '
        'tlsExit
        '
        Me.tlsExit.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsExit.Name = "tlsExit"
        Me.tlsExit.Size = New System.Drawing.Size(214, 28)
        Me.tlsExit.Text = "ອອກຈາກໂປຣແກຣມ"
        '
        'tlsAirline_Sell
        '
        Me.tlsAirline_Sell.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ບສະເໜລາຄາToolStripMenuItem, Me.ລາຍການໃບສະເໜລາຄາToolStripMenuItem, Me.ToolStripSeparator34, Me.tlsAirline_Bill, Me.tlsBill_List, Me.ToolStripSeparator30, Me.tlsPlayment, Me.tlsPlayment_list, Me.ToolStripSeparator31, Me.ລາຍງານToolStripMenuItem4, Me.DfdfToolStripMenuItem, Me.ອດຕາແລກປຽນToolStripMenuItem})
        Me.tlsAirline_Sell.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsAirline_Sell.ForeColor = System.Drawing.Color.Navy
        Me.tlsAirline_Sell.Name = "tlsAirline_Sell"
        Me.tlsAirline_Sell.Size = New System.Drawing.Size(144, 35)
        Me.tlsAirline_Sell.Text = "ຕິດຕາມໜີ້ລູກຄ້າ"
        '
        'ບສະເໜລາຄາToolStripMenuItem
        '
        Me.ບສະເໜລາຄາToolStripMenuItem.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ບສະເໜລາຄາToolStripMenuItem.Name = "ບສະເໜລາຄາToolStripMenuItem"
        Me.ບສະເໜລາຄາToolStripMenuItem.Size = New System.Drawing.Size(239, 28)
        Me.ບສະເໜລາຄາToolStripMenuItem.Text = "ໃບສະເໜີລາຄາ"
        '
        'ລາຍການໃບສະເໜລາຄາToolStripMenuItem
        '
        Me.ລາຍການໃບສະເໜລາຄາToolStripMenuItem.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ລາຍການໃບສະເໜລາຄາToolStripMenuItem.Name = "ລາຍການໃບສະເໜລາຄາToolStripMenuItem"
        Me.ລາຍການໃບສະເໜລາຄາToolStripMenuItem.Size = New System.Drawing.Size(239, 28)
        Me.ລາຍການໃບສະເໜລາຄາToolStripMenuItem.Text = "ລາຍການໃບສະເໜີລາຄາ"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(236, 6)
        '
        'tlsAirline_Bill
        '
        Me.tlsAirline_Bill.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsAirline_Bill.Name = "tlsAirline_Bill"
        Me.tlsAirline_Bill.Size = New System.Drawing.Size(239, 28)
        Me.tlsAirline_Bill.Text = "ໃບແຈ້ງໜີ້ລູກຄ້າ"
        '
        'tlsBill_List
        '
        Me.tlsBill_List.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsBill_List.Name = "tlsBill_List"
        Me.tlsBill_List.Size = New System.Drawing.Size(239, 28)
        Me.tlsBill_List.Text = "ລາຍການໃບແຈ້ງໜີ້ລູກຄ້າ"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(236, 6)
        '
        'tlsPlayment
        '
        Me.tlsPlayment.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsPlayment.Name = "tlsPlayment"
        Me.tlsPlayment.Size = New System.Drawing.Size(239, 28)
        Me.tlsPlayment.Text = "ການຊໍາລະເງິນ"
        '
        'tlsPlayment_list
        '
        Me.tlsPlayment_list.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlsPlayment_list.Name = "tlsPlayment_list"
        Me.tlsPlayment_list.Size = New System.Drawing.Size(239, 28)
        Me.tlsPlayment_list.Text = "ລາຍການຊໍາລະເງິນ"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(236, 6)
        '
        'ລາຍງານToolStripMenuItem4
        '
        Me.ລາຍງານToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsReport_All, Me.tlsAirline_Cus_Unpaid, Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem})
        Me.ລາຍງານToolStripMenuItem4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ລາຍງານToolStripMenuItem4.Name = "ລາຍງານToolStripMenuItem4"
        Me.ລາຍງານToolStripMenuItem4.Size = New System.Drawing.Size(239, 28)
        Me.ລາຍງານToolStripMenuItem4.Text = "ລາຍງານ"
        Me.ລາຍງານToolStripMenuItem4.Visible = False
        '
        'tlsReport_All
        '
        Me.tlsReport_All.Name = "tlsReport_All"
        Me.tlsReport_All.Size = New System.Drawing.Size(281, 28)
        Me.tlsReport_All.Text = "ບັນຊີຕິດຕາມໜີ້ຕ້ອງສົ່ງຜູ້ສະໜອງ"
        '
        'tlsAirline_Cus_Unpaid
        '
        Me.tlsAirline_Cus_Unpaid.Name = "tlsAirline_Cus_Unpaid"
        Me.tlsAirline_Cus_Unpaid.Size = New System.Drawing.Size(281, 28)
        Me.tlsAirline_Cus_Unpaid.Text = "ໜີ້ຕ້ອງສົ່ງຜູ້ສະໜອງ"
        '
        'ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem
        '
        Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem.Name = "ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem"
        Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem.Size = New System.Drawing.Size(281, 28)
        Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem.Text = "ລາຍງານໃບແຈ້ງໜີ້ຜູ້ສະໜອງ"
        '
        'DfdfToolStripMenuItem
        '
        Me.DfdfToolStripMenuItem.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DfdfToolStripMenuItem.Name = "DfdfToolStripMenuItem"
        Me.DfdfToolStripMenuItem.Size = New System.Drawing.Size(239, 28)
        Me.DfdfToolStripMenuItem.Text = "ເພີ່ມຫົວໜ່ວຍ"
        '
        'ອດຕາແລກປຽນToolStripMenuItem
        '
        Me.ອດຕາແລກປຽນToolStripMenuItem.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ອດຕາແລກປຽນToolStripMenuItem.Name = "ອດຕາແລກປຽນToolStripMenuItem"
        Me.ອດຕາແລກປຽນToolStripMenuItem.Size = New System.Drawing.Size(239, 28)
        Me.ອດຕາແລກປຽນToolStripMenuItem.Text = "ອັດຕາແລກປ່ຽນ"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ບນຊຕດຕາມໜຕອງສງຜສະໜອງToolStripMenuItem, Me.ToolStripSeparator29, Me.ໜຕອງສງຜສະໜອງToolStripMenuItem, Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem1, Me.ລາຍງານການຊໍາລະເງນປະຈໍາວນToolStripMenuItem, Me.ລາຍການຮບໃບແຈງໜToolStripMenuItem})
        Me.ToolStripMenuItem1.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem1.ForeColor = System.Drawing.Color.Navy
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(89, 35)
        Me.ToolStripMenuItem1.Text = "ລາຍງານ"
        '
        'ບນຊຕດຕາມໜຕອງສງຜສະໜອງToolStripMenuItem
        '
        Me.ບນຊຕດຕາມໜຕອງສງຜສະໜອງToolStripMenuItem.Name = "ບນຊຕດຕາມໜຕອງສງຜສະໜອງToolStripMenuItem"
        Me.ບນຊຕດຕາມໜຕອງສງຜສະໜອງToolStripMenuItem.Size = New System.Drawing.Size(330, 36)
        Me.ບນຊຕດຕາມໜຕອງສງຜສະໜອງToolStripMenuItem.Text = "ບັນຊີຕິດຕາມໜີ້ຕ້ອງຮັບຈາກລູກຄ້າ"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(327, 6)
        '
        'ໜຕອງສງຜສະໜອງToolStripMenuItem
        '
        Me.ໜຕອງສງຜສະໜອງToolStripMenuItem.Name = "ໜຕອງສງຜສະໜອງToolStripMenuItem"
        Me.ໜຕອງສງຜສະໜອງToolStripMenuItem.Size = New System.Drawing.Size(330, 36)
        Me.ໜຕອງສງຜສະໜອງToolStripMenuItem.Text = "ໜີ້ຕ້ອງຮັບຈາກລູກຄ້າ"
        '
        'ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem1
        '
        Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem1.Name = "ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem1"
        Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem1.Size = New System.Drawing.Size(330, 36)
        Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem1.Text = "ລາຍງານໃບແຈ້ງໜີ້ຜູ້ສະໜອງ"
        Me.ລາຍງານໃບແຈງໜຜສະໜອງToolStripMenuItem1.Visible = False
        '
        'ລາຍງານການຊໍາລະເງນປະຈໍາວນToolStripMenuItem
        '
        Me.ລາຍງານການຊໍາລະເງນປະຈໍາວນToolStripMenuItem.Name = "ລາຍງານການຊໍາລະເງນປະຈໍາວນToolStripMenuItem"
        Me.ລາຍງານການຊໍາລະເງນປະຈໍາວນToolStripMenuItem.Size = New System.Drawing.Size(330, 36)
        Me.ລາຍງານການຊໍາລະເງນປະຈໍາວນToolStripMenuItem.Text = "ລາຍງານການຊໍາລະເງິນປະຈໍາວັນ"
        '
        'ລາຍການຮບໃບແຈງໜToolStripMenuItem
        '
        Me.ລາຍການຮບໃບແຈງໜToolStripMenuItem.Name = "ລາຍການຮບໃບແຈງໜToolStripMenuItem"
        Me.ລາຍການຮບໃບແຈງໜToolStripMenuItem.Size = New System.Drawing.Size(330, 36)
        Me.ລາຍການຮບໃບແຈງໜToolStripMenuItem.Text = "ລາຍການຮັບໃບແຈ້ງໜີ້"
        Me.ລາຍການຮບໃບແຈງໜToolStripMenuItem.Visible = False
        '
        'tlslanguages
        '
        Me.tlslanguages.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlslang_lao, Me.tlslang_en})
        Me.tlslanguages.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlslanguages.ForeColor = System.Drawing.Color.Navy
        Me.tlslanguages.Name = "tlslanguages"
        Me.tlslanguages.Size = New System.Drawing.Size(78, 35)
        Me.tlslanguages.Text = " ພາສາ"
        '
        'tlslang_lao
        '
        Me.tlslang_lao.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlslang_lao.Name = "tlslang_lao"
        Me.tlslang_lao.Size = New System.Drawing.Size(158, 28)
        Me.tlslang_lao.Text = "ພາສາລາວ"
        '
        'tlslang_en
        '
        Me.tlslang_en.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlslang_en.Name = "tlslang_en"
        Me.tlslang_en.Size = New System.Drawing.Size(158, 28)
        Me.tlslang_en.Text = "ພາສາອັງກິດ"
        '
        'tlswindow
        '
        Me.tlswindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlscascade, Me.tlstileHorizontal, Me.tlstileVertical})
        Me.tlswindow.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlswindow.ForeColor = System.Drawing.Color.Navy
        Me.tlswindow.Name = "tlswindow"
        Me.tlswindow.Size = New System.Drawing.Size(94, 35)
        Me.tlswindow.Text = "Window"
        '
        'tlscascade
        '
        Me.tlscascade.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlscascade.Name = "tlscascade"
        Me.tlscascade.Size = New System.Drawing.Size(182, 28)
        Me.tlscascade.Text = "Cascade"
        '
        'tlstileHorizontal
        '
        Me.tlstileHorizontal.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlstileHorizontal.Name = "tlstileHorizontal"
        Me.tlstileHorizontal.Size = New System.Drawing.Size(182, 28)
        Me.tlstileHorizontal.Text = "TileHorizontal"
        '
        'tlstileVertical
        '
        Me.tlstileVertical.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlstileVertical.Name = "tlstileVertical"
        Me.tlstileVertical.Size = New System.Drawing.Size(182, 28)
        Me.tlstileVertical.Text = "TileVertical"
        '
        'ToolStripMenuItem71
        '
        Me.ToolStripMenuItem71.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem72, Me.ToolStripMenuItem73, Me.ToolStripMenuItem74, Me.ToolStripSeparator84, Me.ToolStripMenuItem75, Me.ToolStripSeparator85, Me.ToolStripMenuItem80, Me.ToolStripMenuItem81, Me.ToolStripMenuItem82, Me.ToolStripSeparator86, Me.ToolStripMenuItem83})
        Me.ToolStripMenuItem71.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem71.ForeColor = System.Drawing.Color.Navy
        Me.ToolStripMenuItem71.Name = "ToolStripMenuItem71"
        Me.ToolStripMenuItem71.Size = New System.Drawing.Size(123, 35)
        Me.ToolStripMenuItem71.Tag = "7"
        Me.ToolStripMenuItem71.Text = "ຂໍ້ມູນເພີ່ມເຕີມ"
        '
        'ToolStripMenuItem72
        '
        Me.ToolStripMenuItem72.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem72.Name = "ToolStripMenuItem72"
        Me.ToolStripMenuItem72.Size = New System.Drawing.Size(240, 28)
        Me.ToolStripMenuItem72.Text = "ຕັ້ງຄ່າເຄື່ອງພີມ"
        '
        'ToolStripMenuItem73
        '
        Me.ToolStripMenuItem73.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem73.Name = "ToolStripMenuItem73"
        Me.ToolStripMenuItem73.Size = New System.Drawing.Size(240, 28)
        Me.ToolStripMenuItem73.Text = "ຈັກຄິດໄລ່"
        '
        'ToolStripMenuItem74
        '
        Me.ToolStripMenuItem74.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem74.Name = "ToolStripMenuItem74"
        Me.ToolStripMenuItem74.Size = New System.Drawing.Size(240, 28)
        Me.ToolStripMenuItem74.Text = "ການປ່ຽນຮູບພາບເບື້ອງຫຼັງ"
        '
        'ToolStripSeparator84
        '
        Me.ToolStripSeparator84.Name = "ToolStripSeparator84"
        Me.ToolStripSeparator84.Size = New System.Drawing.Size(237, 6)
        '
        'ToolStripMenuItem75
        '
        Me.ToolStripMenuItem75.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem76, Me.ToolStripMenuItem77, Me.ToolStripMenuItem79})
        Me.ToolStripMenuItem75.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem75.Name = "ToolStripMenuItem75"
        Me.ToolStripMenuItem75.Size = New System.Drawing.Size(240, 28)
        Me.ToolStripMenuItem75.Text = "ປະເພດເມນູ"
        '
        'ToolStripMenuItem76
        '
        Me.ToolStripMenuItem76.Name = "ToolStripMenuItem76"
        Me.ToolStripMenuItem76.Size = New System.Drawing.Size(225, 28)
        Me.ToolStripMenuItem76.Text = "ຮູບແບບ XP"
        '
        'ToolStripMenuItem77
        '
        Me.ToolStripMenuItem77.Name = "ToolStripMenuItem77"
        Me.ToolStripMenuItem77.Size = New System.Drawing.Size(225, 28)
        Me.ToolStripMenuItem77.Text = "ຮູບແບບ Office 2003"
        '
        'ToolStripMenuItem79
        '
        Me.ToolStripMenuItem79.Name = "ToolStripMenuItem79"
        Me.ToolStripMenuItem79.Size = New System.Drawing.Size(225, 28)
        Me.ToolStripMenuItem79.Text = "ຮູບແບບ ຕາມລະບົບ"
        '
        'ToolStripSeparator85
        '
        Me.ToolStripSeparator85.Name = "ToolStripSeparator85"
        Me.ToolStripSeparator85.Size = New System.Drawing.Size(237, 6)
        '
        'ToolStripMenuItem80
        '
        Me.ToolStripMenuItem80.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem80.Name = "ToolStripMenuItem80"
        Me.ToolStripMenuItem80.Size = New System.Drawing.Size(240, 28)
        Me.ToolStripMenuItem80.Text = "ການເຊື່ອມຕໍ່ກັບຖານຂໍ້ມູນ"
        '
        'ToolStripMenuItem81
        '
        Me.ToolStripMenuItem81.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem81.Name = "ToolStripMenuItem81"
        Me.ToolStripMenuItem81.Size = New System.Drawing.Size(240, 28)
        Me.ToolStripMenuItem81.Text = "ຂໍ້ມູນກ່ຽວຂ້ອງ"
        '
        'ToolStripMenuItem82
        '
        Me.ToolStripMenuItem82.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem82.Name = "ToolStripMenuItem82"
        Me.ToolStripMenuItem82.Size = New System.Drawing.Size(240, 28)
        Me.ToolStripMenuItem82.Text = "ຕິດຕໍ່ພົວພັນ"
        '
        'ToolStripSeparator86
        '
        Me.ToolStripSeparator86.Name = "ToolStripSeparator86"
        Me.ToolStripSeparator86.Size = New System.Drawing.Size(237, 6)
        '
        'ToolStripMenuItem83
        '
        Me.ToolStripMenuItem83.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem83.Name = "ToolStripMenuItem83"
        Me.ToolStripMenuItem83.Size = New System.Drawing.Size(240, 28)
        Me.ToolStripMenuItem83.Text = "ປັບປຸງຂໍ້ມູນຂາຍ"
        '
        'MenuStrip2
        '
        Me.MenuStrip2.AutoSize = False
        Me.MenuStrip2.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip2.Size = New System.Drawing.Size(1200, 38)
        Me.MenuStrip2.TabIndex = 37
        Me.MenuStrip2.Text = "MenuStrip2"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel7})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 712)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1200, 29)
        Me.StatusStrip1.TabIndex = 41
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 24)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BackColor = System.Drawing.Color.DodgerBlue
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(167, 24)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.BackColor = System.Drawing.Color.DodgerBlue
        Me.ToolStripStatusLabel3.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(167, 24)
        Me.ToolStripStatusLabel3.Text = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Visible = False
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.BackColor = System.Drawing.Color.DodgerBlue
        Me.ToolStripStatusLabel4.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(167, 24)
        Me.ToolStripStatusLabel4.Text = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Visible = False
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.BackColor = System.Drawing.Color.DodgerBlue
        Me.ToolStripStatusLabel5.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(167, 24)
        Me.ToolStripStatusLabel5.Text = "ToolStripStatusLabel5"
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.BackColor = System.Drawing.Color.DodgerBlue
        Me.ToolStripStatusLabel6.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(305, 24)
        Me.ToolStripStatusLabel6.Text = "ໂປຣແກຣມບັນຊີ   Accounting System V.1"
        Me.ToolStripStatusLabel6.Visible = False
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.BackColor = System.Drawing.Color.DodgerBlue
        Me.ToolStripStatusLabel7.ForeColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(167, 24)
        Me.ToolStripStatusLabel7.Text = "ToolStripStatusLabel7"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(775, 124)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 32)
        Me.Button2.TabIndex = 43
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Location = New System.Drawing.Point(12, 196)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(10, 10)
        Me.Panel2.TabIndex = 44
        Me.Panel2.Visible = False
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Green
        Me.Button3.Location = New System.Drawing.Point(0, 54)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(203, 40)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "ຮັບເຄື່ອງເຂົ້າສາງ"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.Green
        Me.Button4.Location = New System.Drawing.Point(620, 54)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(223, 40)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "ຊຳລະເງິນຈາກການຂາຍ"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button5.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.Red
        Me.Button5.Location = New System.Drawing.Point(417, 54)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(203, 40)
        Me.Button5.TabIndex = 1
        Me.Button5.Text = "ຂາຍສິນຄ້າ"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.Blue
        Me.Button6.Location = New System.Drawing.Point(204, 54)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(213, 40)
        Me.Button6.TabIndex = 0
        Me.Button6.Text = "ຊຳລະເງິນຜູ້ສະໜອງ"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel3.Controls.Add(Me.Button10)
        Me.Panel3.Controls.Add(Me.Button7)
        Me.Panel3.Controls.Add(Me.Button9)
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Controls.Add(Me.Button8)
        Me.Panel3.Controls.Add(Me.Button13)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 38)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(57, 674)
        Me.Panel3.TabIndex = 46
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button10.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.ForeColor = System.Drawing.Color.Red
        Me.Button10.Image = CType(resources.GetObject("Button10.Image"), System.Drawing.Image)
        Me.Button10.Location = New System.Drawing.Point(1, 141)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(53, 51)
        Me.Button10.TabIndex = 50
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button7.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.ForeColor = System.Drawing.Color.Blue
        Me.Button7.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button7.Location = New System.Drawing.Point(1, 230)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(53, 441)
        Me.Button7.TabIndex = 48
        Me.Button7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button9.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.ForeColor = System.Drawing.Color.Red
        Me.Button9.Image = My.Resources.Resources.MenuService
        Me.Button9.Location = New System.Drawing.Point(1, 86)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(53, 55)
        Me.Button9.TabIndex = 49
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button9.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.APIS
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(57, 33)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 47
        Me.PictureBox1.TabStop = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button8.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.ForeColor = System.Drawing.Color.Blue
        Me.Button8.Image = My.Resources.Resources.Booking
        Me.Button8.Location = New System.Drawing.Point(1, 33)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(53, 53)
        Me.Button8.TabIndex = 11
        Me.Button8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button13.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button13.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button13.ForeColor = System.Drawing.Color.Blue
        Me.Button13.Image = CType(resources.GetObject("Button13.Image"), System.Drawing.Image)
        Me.Button13.Location = New System.Drawing.Point(1, 191)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(53, 38)
        Me.Button13.TabIndex = 4
        Me.Button13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 19.0!)
        Me.Label1.Location = New System.Drawing.Point(558, 124)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(211, 42)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "ACCOUNT_FENRELIA"
        Me.Label1.Visible = False
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(140, 212)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(75, 32)
        Me.Button11.TabIndex = 48
        Me.Button11.Text = "Button11"
        Me.Button11.UseVisualStyleBackColor = True
        Me.Button11.Visible = False
        '
        'FrmAP_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Blue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1200, 741)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip2
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "FrmAP_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Menu7.ResumeLayout(False)
        Me.Menu7.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
