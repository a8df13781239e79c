Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        'TreeView_ImageList Additions
        Me.TreeView_ImageList.Images.SetKeyName(727, "778074-broken-tooth-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(728, "778075-broken-tooth-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(729, "778076-broken-tooth-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(730, "778077-broken-tooth-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(731, "778200-crown.png")
        Me.TreeView_ImageList.Images.SetKeyName(732, "778210-crown-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(733, "778220-crown-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(734, "778230-crown-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(735, "778240-crown-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(736, "778241-crown-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(737, "778250-crown-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(738, "778260-crown-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(739, "778270-crown-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(740, "778271-crown-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(741, "778272-crown-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(742, "778273-crown-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(743, "778274-crown-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(744, "778275-crown-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(745, "778276-crown-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(746, "778277-crown-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(747, "778400-caries-tooth.png")
        Me.TreeView_ImageList.Images.SetKeyName(748, "778410-caries-tooth-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(749, "778420-caries-tooth-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(750, "778430-caries-tooth-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(751, "778440-caries-tooth-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(752, "778441-caries-tooth-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(753, "778450-caries-tooth-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(754, "778460-caries-tooth-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(755, "778470-caries-tooth-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(756, "778471-caries-tooth-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(757, "778472-caries-tooth-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(758, "778473-caries-tooth-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(759, "778474-caries-tooth-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(760, "778475-caries-tooth-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(761, "778476-caries-tooth-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(762, "778477-caries-tooth-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(763, "778600-drill.png")
        Me.TreeView_ImageList.Images.SetKeyName(764, "778610-drill-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(765, "778620-drill-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(766, "778630-drill-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(767, "778640-drill-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(768, "778641-drill-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(769, "778650-drill-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(770, "778660-drill-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(771, "778670-drill-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(772, "778671-drill-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(773, "778672-drill-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(774, "778673-drill-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(775, "778674-drill-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(776, "778675-drill-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(777, "778676-drill-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(778, "778677-drill-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(779, "778800-filling.png")
        Me.TreeView_ImageList.Images.SetKeyName(780, "778810-filling-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(781, "778820-filling-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(782, "778830-filling-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(783, "778840-filling-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(784, "778841-filling-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(785, "778850-filling-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(786, "778860-filling-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(787, "778870-filling-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(788, "778871-filling-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(789, "778872-filling-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(790, "778873-filling-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(791, "778874-filling-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(792, "778875-filling-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(793, "778876-filling-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(794, "778877-filling-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(795, "779000-implant-screw.png")
        Me.TreeView_ImageList.Images.SetKeyName(796, "779010-implant-screw-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(797, "779020-implant-screw-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(798, "779030-implant-screw-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(799, "779040-implant-screw-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(800, "779041-implant-screw-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(801, "779050-implant-screw-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(802, "779060-implant-screw-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(803, "779070-implant-screw-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(804, "779071-implant-screw-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(805, "779072-implant-screw-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(806, "779073-implant-screw-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(807, "779074-implant-screw-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(808, "779075-implant-screw-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(809, "779076-implant-screw-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(810, "779077-implant-screw-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(811, "779200-mouth-mirror.png")
        Me.TreeView_ImageList.Images.SetKeyName(812, "779210-mouth-mirror-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(813, "779220-mouth-mirror-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(814, "779230-mouth-mirror-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(815, "779240-mouth-mirror-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(816, "779241-mouth-mirror-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(817, "779250-mouth-mirror-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(818, "779260-mouth-mirror-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(819, "779270-mouth-mirror-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(820, "779271-mouth-mirror-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(821, "779272-mouth-mirror-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(822, "779273-mouth-mirror-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(823, "779274-mouth-mirror-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(824, "779275-mouth-mirror-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(825, "779276-mouth-mirror-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(826, "779277-mouth-mirror-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(827, "779400-missing-tooth.png")
        Me.TreeView_ImageList.Images.SetKeyName(828, "779410-missing-tooth-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(829, "779420-missing-tooth-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(830, "779430-missing-tooth-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(831, "779440-missing-tooth-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(832, "779441-missing-tooth-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(833, "779450-missing-tooth-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(834, "779460-missing-tooth-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(835, "779470-missing-tooth-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(836, "779471-missing-tooth-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(837, "779472-missing-tooth-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(838, "779473-missing-tooth-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(839, "779474-missing-tooth-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(840, "779475-missing-tooth-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(841, "779476-missing-tooth-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(842, "779477-missing-tooth-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(843, "779600-normal-tooth.png")
        Me.TreeView_ImageList.Images.SetKeyName(844, "779610-normal-tooth-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(845, "779620-normal-tooth-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(846, "779630-normal-tooth-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(847, "779640-normal-tooth-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(848, "779641-normal-tooth-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(849, "779650-normal-tooth-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(850, "779660-normal-tooth-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(851, "779670-normal-tooth-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(852, "779671-normal-tooth-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(853, "779672-normal-tooth-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(854, "779673-normal-tooth-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(855, "779674-normal-tooth-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(856, "779675-normal-tooth-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(857, "779676-normal-tooth-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(858, "779677-normal-tooth-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(859, "779800-probe.png")
        Me.TreeView_ImageList.Images.SetKeyName(860, "779810-probe-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(861, "779820-probe-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(862, "779830-probe-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(863, "779840-probe-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(864, "779841-probe-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(865, "779850-probe-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(866, "779860-probe-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(867, "779870-probe-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(868, "779871-probe-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(869, "779872-probe-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(870, "779873-probe-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(871, "779874-probe-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(872, "779875-probe-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(873, "779876-probe-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(874, "779877-probe-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(875, "780000-root.png")
        Me.TreeView_ImageList.Images.SetKeyName(876, "780010-root-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(877, "780020-root-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(878, "780030-root-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(879, "780040-root-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(880, "780041-root-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(881, "780050-root-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(882, "780060-root-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(883, "780070-root-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(884, "780071-root-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(885, "780072-root-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(886, "780073-root-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(887, "780074-root-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(888, "780075-root-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(889, "780076-root-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(890, "780077-root-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(891, "780200-rotated-tooth.png")
        Me.TreeView_ImageList.Images.SetKeyName(892, "780200-rotated-tooth-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(893, "780210-rotated-tooth-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(894, "780230-rotated-tooth-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(895, "780240-rotated-tooth-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(896, "780241-rotated-tooth-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(897, "780250-rotated-tooth-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(898, "780260-rotated-tooth-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(899, "780270-rotated-tooth-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(900, "780271-rotated-tooth-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(901, "780272-rotated-tooth-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(902, "780273-rotated-tooth-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(903, "780274-rotated-tooth-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(904, "780275-rotated-tooth-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(905, "780276-rotated-tooth-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(906, "780277-rotated-tooth-question.png")
        Me.TreeView_ImageList.Images.SetKeyName(907, "780400-tooth.png")
        Me.TreeView_ImageList.Images.SetKeyName(908, "780410-tooth-add.png")
        Me.TreeView_ImageList.Images.SetKeyName(909, "780420-tooth-delete.png")
        Me.TreeView_ImageList.Images.SetKeyName(910, "780430-tooth-edit.png")
        Me.TreeView_ImageList.Images.SetKeyName(911, "780440-tooth-search.png")
        Me.TreeView_ImageList.Images.SetKeyName(912, "780441-tooth-search2.png")
        Me.TreeView_ImageList.Images.SetKeyName(913, "780450-tooth-import.png")
        Me.TreeView_ImageList.Images.SetKeyName(914, "780460-tooth-export.png")
        Me.TreeView_ImageList.Images.SetKeyName(915, "780470-tooth-locked.png")
        Me.TreeView_ImageList.Images.SetKeyName(916, "780471-tooth-clock.png")
        Me.TreeView_ImageList.Images.SetKeyName(917, "780472-tooth-favorite.png")
        Me.TreeView_ImageList.Images.SetKeyName(918, "780473-tooth-info.png")
        Me.TreeView_ImageList.Images.SetKeyName(919, "780474-tooth-ok.png")
        Me.TreeView_ImageList.Images.SetKeyName(920, "780475-tooth-save.png")
        Me.TreeView_ImageList.Images.SetKeyName(921, "780476-tooth-settings.png")
        Me.TreeView_ImageList.Images.SetKeyName(922, "780477-tooth-question.png")
        Me.NlAlert1.StyleManager = Me.KStyleManager1
        '
        'MenuImageList16
        '
        Me.MenuImageList16.ImageStream = CType(resources.GetObject("MenuImageList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.MenuImageList16.TransparentColor = System.Drawing.Color.Transparent
        Me.MenuImageList16.Images.SetKeyName(0, "200050-database-add.png")
        Me.MenuImageList16.Images.SetKeyName(1, "200050-database-add.png")
        Me.MenuImageList16.Images.SetKeyName(2, "200357-database-question.png")
        Me.MenuImageList16.Images.SetKeyName(3, "200357-database-question.png")
        Me.MenuImageList16.Images.SetKeyName(4, "200050-database-add.png")
        Me.MenuImageList16.Images.SetKeyName(5, "200050-database-add.png")
        Me.MenuImageList16.Images.SetKeyName(6, "200350-database-locked.png")
        Me.MenuImageList16.Images.SetKeyName(7, "200350-database-locked.png")
        Me.MenuImageList16.Images.SetKeyName(8, "200300-database-export.png")
        Me.MenuImageList16.Images.SetKeyName(9, "200300-database-export.png")
        Me.MenuImageList16.Images.SetKeyName(10, "020650-organizer-edit.png")
        Me.MenuImageList16.Images.SetKeyName(11, "020650-organizer-edit.png")
        Me.MenuImageList16.Images.SetKeyName(12, "Document HTML.png")
        '
        'MenuImageList24
        '
        Me.MenuImageList24.ImageStream = CType(resources.GetObject("MenuImageList24.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.MenuImageList24.TransparentColor = System.Drawing.Color.Transparent
        Me.MenuImageList24.Images.SetKeyName(0, "200352-database-favorite.png")
        Me.MenuImageList24.Images.SetKeyName(1, "200352-database-favorite.png")
        Me.MenuImageList24.Images.SetKeyName(2, "010000-scaner.png")
        Me.MenuImageList24.Images.SetKeyName(3, "010000-scaner.png")
        Me.MenuImageList24.Images.SetKeyName(4, "006853-window-info.png")
        Me.MenuImageList24.Images.SetKeyName(5, "006853-window-info.png")
        Me.MenuImageList24.Images.SetKeyName(6, "000240-computer-search.png")
        Me.MenuImageList24.Images.SetKeyName(7, "000240-computer-search.png")
        Me.MenuImageList24.Images.SetKeyName(8, "507577-contactless-chip-card-question.png")
        Me.MenuImageList24.Images.SetKeyName(9, "507577-contactless-chip-card-question.png")
        Me.MenuImageList24.Images.SetKeyName(10, "000500-folder-document.png")
        Me.MenuImageList24.Images.SetKeyName(11, "029600-mail-open.png")
        Me.MenuImageList24.Images.SetKeyName(12, "021855-document-box-save.png")
        Me.MenuImageList24.Images.SetKeyName(13, "029605-mail-save.png")
        '
        'ElPanel1
        '
        Me.ElPanel1.Controls.Add(Me.ElLabel3)
        Me.ElPanel1.Controls.Add(Me.ElButton1)
        Me.ElPanel1.Controls.Add(Me.btnSearch)
        Me.ElPanel1.Controls.Add(Me.btnDocumentViewer)
        Me.ElPanel1.Controls.Add(Me.btnScan)
        Me.ElPanel1.Controls.Add(Me.TableLayoutPanel6)
        Me.ElPanel1.Controls.Add(Me.btnOpenDatabase)
        Me.ElPanel1.Controls.Add(Me.btnExit)
        Me.ElPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ElPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElPanel1.Name = "ElPanel1"
        Me.ElPanel1.Size = New System.Drawing.Size(1156, 67)
        Me.ElPanel1.StyleManager = Me.KStyleManager1
        Me.ElPanel1.TabIndex = 1
        '
        'ElLabel3
        '
        Me.ElLabel3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel3.Location = New System.Drawing.Point(1269, 0)
        Me.ElLabel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel3.Name = "ElLabel3"
        Me.ElLabel3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel3.Size = New System.Drawing.Size(0, 67)
        Me.ElLabel3.StyleManager = Me.KStyleManager1
        Me.ElLabel3.TabIndex = 9
        Me.ElLabel3.TabStop = False
        Me.ElLabel3.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel6.ColumnCount = 3
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.btnCreateNewDB, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.btnBackupDB, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.btnIEToMHT, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.btnEncryptDB, 1, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.btnFirefoxToMHT, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.btnOptions, 2, 1)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(243, 0)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 2
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(579, 67)
        Me.TableLayoutPanel6.TabIndex = 5
        '
        'btnExit
        '
        Me.btnExit.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnExit.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnExit.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnExit.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnExit.Size = New System.Drawing.Size(96, 67)
        Me.btnExit.StyleManager = Me.KStyleManager1
        Me.btnExit.TabIndex = 1
        Me.btnExit.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnExit.TextStyle.Text = "Exit"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 67)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.NlTreeView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ElLabel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel7)
        Me.SplitContainer1.Size = New System.Drawing.Size(1156, 651)
        Me.SplitContainer1.SplitterDistance = 309
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'NlTreeView1
        '
        Me.NlTreeView1.AllowDrop = True
        Me.NlTreeView1.AllowEdit = True
        Me.NlTreeView1.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.NlTreeView1.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.NlTreeView1.ContextMenuStrip = Me.TreeViewContextMenuStrip
        Me.NlTreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NlTreeView1.Expanded = True
        Me.NlTreeView1.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NlTreeView1.FooterStyle.BackgroundStyle.GradientAngle = 0!
        Me.NlTreeView1.FooterStyle.FlashStyle.GradientAngle = 0!
        Me.NlTreeView1.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.NlTreeView1.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.NlTreeView1.FooterStyle.Height = 70
        Me.NlTreeView1.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.NlTreeView1.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.NlTreeView1.FooterStyle.Visible = False
        Me.NlTreeView1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NlTreeView1.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.NlTreeView1.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.NlTreeView1.HeaderStyle.Height = 24
        Me.NlTreeView1.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.NlTreeView1.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.NlTreeView1.HeaderStyle.TextStyle.Text = "Category Explorer"
        Me.NlTreeView1.Location = New System.Drawing.Point(0, 47)
        Me.NlTreeView1.Margin = New System.Windows.Forms.Padding(0)
        Me.NlTreeView1.Name = "NlTreeView1"
        Me.NlTreeView1.NodeStyle.CheckBoxStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.CheckBoxStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.CheckBoxStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.CheckBoxStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.PlusMinusStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.PlusMinusStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.PlusMinusStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.PlusMinusStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.PlusMinusSystemVisualStyle = Draterio.Windows.Forms.v1.NavigationLib.PlusMinusSystemVisualStyles.ToolWindowStyle
        Me.NlTreeView1.NodeStyle.RadioButtonStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.RadioButtonStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.RadioButtonStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.RadioButtonStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.SelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.SelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.SelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.NodeStyle.SelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.NlTreeView1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.NlTreeView1.Size = New System.Drawing.Size(309, 604)
        Me.NlTreeView1.TabIndex = 3
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 1
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.ElTab1, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.ElTab2, 0, 1)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 2
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 330.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(842, 651)
        Me.TableLayoutPanel7.TabIndex = 95
        '
        'ElTab1
        '
        Me.ElTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElTab1.Location = New System.Drawing.Point(0, 0)
        Me.ElTab1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElTab1.Name = "ElTab1"
        Me.ElTab1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElTab1.Size = New System.Drawing.Size(842, 321)
        Me.ElTab1.StyleManager = Me.KStyleManager1
        Me.ElTab1.TabButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElTab1.TabIndex = 94
        Me.ElTab1.TabPages.Add(Me.ElTabPage1)
        Me.ElTab1.TabPages.Add(Me.EmailTab)
        Me.ElTab1.TabPages.Add(Me.AllFilesTab)
        Me.ElTab1.TabPages.Add(Me.AllEmailTab)
        Me.ElTab1.TabPages.Add(Me.FoundFilesTab)
        Me.ElTab1.TabPages.Add(Me.ElTabPage7)
        Me.ElTab1.TabPages.Add(Me.ElTabPage6)
        Me.ElTab1.TabPages.Add(Me.ElTabPage3)
        '
        'ElTabPage1
        '
        Me.ElTabPage1.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage1.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage1.CaptionTextStyle.Text = "Files"
        Me.ElTabPage1.Controls.Add(Me.GridFiles)
        Me.ElTabPage1.Location = New System.Drawing.Point(1, 25)
        Me.ElTabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage1.Name = "ElTabPage1"
        Me.ElTabPage1.Size = New System.Drawing.Size(840, 295)
        Me.ElTabPage1.StyleManager = Me.KStyleManager1
        '
        'GridFiles
        '
        Me.GridFiles.AllowDrop = True
        Me.GridFiles.AllowUserToAddRows = False
        Me.GridFiles.AllowUserToDeleteRows = False
        Me.GridFiles.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridFiles.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.GridFiles.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.GridFiles.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.GridFiles.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.GridFiles.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridFiles.ContextMenuStrip = Me.GridContextMenuStrip
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridFiles.DefaultCellStyle = DataGridViewCellStyle8
        Me.GridFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridFiles.FrozenBackgroundStyle.GradientAngle = 0.0!
        Me.GridFiles.FrozenBackgroundStyle.GradientEndColor = System.Drawing.Color.WhiteSmoke
        Me.GridFiles.FrozenBackgroundStyle.GradientStartColor = System.Drawing.Color.Transparent
        Me.GridFiles.GridColor = System.Drawing.Color.LightGray
        Me.GridFiles.Location = New System.Drawing.Point(0, 0)
        Me.GridFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.GridFiles.Name = "GridFiles"
        Me.GridFiles.ReadOnly = True
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridFiles.RowsDefaultCellStyle = DataGridViewCellStyle9
        Me.GridFiles.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridFiles.RowTemplate.Height = 24
        Me.GridFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridFiles.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.GridFiles.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.GridFiles.Size = New System.Drawing.Size(840, 295)
        Me.GridFiles.StyleManager = Me.KStyleManager1
        Me.GridFiles.TabIndex = 3
        '
        'EmailTab
        '
        Me.EmailTab.BackgroundImageStyle.FadeStart = 100
        Me.EmailTab.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.EmailTab.CaptionTextStyle.Text = "Email"
        Me.EmailTab.Controls.Add(Me.GridEmail)
        Me.EmailTab.Location = New System.Drawing.Point(1, 25)
        Me.EmailTab.Margin = New System.Windows.Forms.Padding(4)
        Me.EmailTab.Name = "EmailTab"
        Me.EmailTab.Size = New System.Drawing.Size(840, 295)
        Me.EmailTab.StyleManager = Me.KStyleManager1
        '
        'GridEmail
        '
        Me.GridEmail.AllowDrop = True
        Me.GridEmail.AllowUserToAddRows = False
        Me.GridEmail.AllowUserToDeleteRows = False
        Me.GridEmail.AllowUserToResizeRows = False
        Me.GridEmail.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.GridEmail.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.GridEmail.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.GridEmail.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridEmail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridEmail.ContextMenuStrip = Me.EmailContextMenuStrip
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridEmail.DefaultCellStyle = DataGridViewCellStyle10
        Me.GridEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEmail.FrozenBackgroundStyle.GradientAngle = 0.0!
        Me.GridEmail.FrozenBackgroundStyle.GradientEndColor = System.Drawing.Color.WhiteSmoke
        Me.GridEmail.FrozenBackgroundStyle.GradientStartColor = System.Drawing.Color.Transparent
        Me.GridEmail.GridColor = System.Drawing.Color.LightGray
        Me.GridEmail.Location = New System.Drawing.Point(0, 0)
        Me.GridEmail.Margin = New System.Windows.Forms.Padding(0)
        Me.GridEmail.Name = "GridEmail"
        Me.GridEmail.ReadOnly = True
        Me.GridEmail.RowTemplate.Height = 24
        Me.GridEmail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridEmail.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.GridEmail.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.GridEmail.Size = New System.Drawing.Size(840, 295)
        Me.GridEmail.StyleManager = Me.KStyleManager1
        Me.GridEmail.TabIndex = 4
        Me.GridEmail.VirtualMode = True
        '
        'AllFilesTab
        '
        Me.AllFilesTab.BackgroundImageStyle.FadeStart = 100
        Me.AllFilesTab.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.AllFilesTab.CaptionTextStyle.Text = "All Files"
        Me.AllFilesTab.Controls.Add(Me.GridAllFiles)
        Me.AllFilesTab.Controls.Add(Me.lblAllFilesComments)
        Me.AllFilesTab.Location = New System.Drawing.Point(1, 25)
        Me.AllFilesTab.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AllFilesTab.Name = "AllFilesTab"
        Me.AllFilesTab.Size = New System.Drawing.Size(840, 295)
        Me.AllFilesTab.StyleManager = Me.KStyleManager1
        '
        'GridAllFiles
        '
        Me.GridAllFiles.AllowUserToAddRows = False
        Me.GridAllFiles.AllowUserToDeleteRows = False
        Me.GridAllFiles.AllowUserToResizeRows = False
        Me.GridAllFiles.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image4"), System.Drawing.Image)
        Me.GridAllFiles.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.GridAllFiles.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.GridAllFiles.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridAllFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridAllFiles.ContextMenuStrip = Me.AllFilesContextMenuStrip
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridAllFiles.DefaultCellStyle = DataGridViewCellStyle11
        Me.GridAllFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridAllFiles.FrozenBackgroundStyle.GradientAngle = 0.0!
        Me.GridAllFiles.FrozenBackgroundStyle.GradientEndColor = System.Drawing.Color.WhiteSmoke
        Me.GridAllFiles.FrozenBackgroundStyle.GradientStartColor = System.Drawing.Color.Transparent
        Me.GridAllFiles.GridColor = System.Drawing.Color.LightGray
        Me.GridAllFiles.Location = New System.Drawing.Point(0, 48)
        Me.GridAllFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.GridAllFiles.Name = "GridAllFiles"
        Me.GridAllFiles.ReadOnly = True
        Me.GridAllFiles.RowHeadersVisible = False
        Me.GridAllFiles.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridAllFiles.RowTemplate.Height = 24
        Me.GridAllFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridAllFiles.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.GridAllFiles.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.GridAllFiles.Size = New System.Drawing.Size(840, 247)
        Me.GridAllFiles.StyleManager = Me.KStyleManager1
        Me.GridAllFiles.TabIndex = 3
        '
        'lblAllFilesComments
        '
        Me.lblAllFilesComments.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblAllFilesComments.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblAllFilesComments.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblAllFilesComments.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblAllFilesComments.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAllFilesComments.Location = New System.Drawing.Point(0, 0)
        Me.lblAllFilesComments.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblAllFilesComments.Name = "lblAllFilesComments"
        Me.lblAllFilesComments.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lblAllFilesComments.Size = New System.Drawing.Size(840, 48)
        Me.lblAllFilesComments.StyleManager = Me.KStyleManager1
        Me.lblAllFilesComments.TabIndex = 1
        Me.lblAllFilesComments.TabStop = False
        Me.lblAllFilesComments.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lblAllFilesComments.TextStyle.Text = "Displays all current (not archived) files in document database regardless of the " & _
            "folder or sub-folder it resides in."
        '
        'AllEmailTab
        '
        Me.AllEmailTab.BackgroundImageStyle.FadeStart = 100
        Me.AllEmailTab.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.AllEmailTab.CaptionTextStyle.Text = "All Email"
        Me.AllEmailTab.Controls.Add(Me.GridAllEmail)
        Me.AllEmailTab.Location = New System.Drawing.Point(1, 25)
        Me.AllEmailTab.Margin = New System.Windows.Forms.Padding(4)
        Me.AllEmailTab.Name = "AllEmailTab"
        Me.AllEmailTab.Size = New System.Drawing.Size(840, 295)
        Me.AllEmailTab.StyleManager = Me.KStyleManager1
        '
        'GridAllEmail
        '
        Me.GridAllEmail.AllowDrop = True
        Me.GridAllEmail.AllowUserToAddRows = False
        Me.GridAllEmail.AllowUserToDeleteRows = False
        Me.GridAllEmail.AllowUserToResizeRows = False
        Me.GridAllEmail.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image5"), System.Drawing.Image)
        Me.GridAllEmail.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.GridAllEmail.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.GridAllEmail.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridAllEmail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridAllEmail.ContextMenuStrip = Me.AllEmailContextMenuStrip
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridAllEmail.DefaultCellStyle = DataGridViewCellStyle12
        Me.GridAllEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridAllEmail.FrozenBackgroundStyle.GradientAngle = 0.0!
        Me.GridAllEmail.FrozenBackgroundStyle.GradientEndColor = System.Drawing.Color.WhiteSmoke
        Me.GridAllEmail.FrozenBackgroundStyle.GradientStartColor = System.Drawing.Color.Transparent
        Me.GridAllEmail.GridColor = System.Drawing.Color.LightGray
        Me.GridAllEmail.Location = New System.Drawing.Point(0, 0)
        Me.GridAllEmail.Margin = New System.Windows.Forms.Padding(0)
        Me.GridAllEmail.Name = "GridAllEmail"
        Me.GridAllEmail.ReadOnly = True
        Me.GridAllEmail.RowTemplate.Height = 24
        Me.GridAllEmail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridAllEmail.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.GridAllEmail.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.GridAllEmail.Size = New System.Drawing.Size(840, 295)
        Me.GridAllEmail.StyleManager = Me.KStyleManager1
        Me.GridAllEmail.TabIndex = 5
        Me.GridAllEmail.VirtualMode = True
        '
        'FoundFilesTab
        '
        Me.FoundFilesTab.BackgroundImageStyle.FadeStart = 100
        Me.FoundFilesTab.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.FoundFilesTab.CaptionTextStyle.Text = "Found Files && Emails"
        Me.FoundFilesTab.Controls.Add(Me.ElTab5)
    End Sub

End Class
