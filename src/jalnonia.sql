-- Database jalnonia. Every column is text; the program inserts by position and reads by index,
-- so the column order matters.
create table 用户表 (用户名 nvarchar(50), 密码 nvarchar(50));
create table 设置 (设置类型 nvarchar(50), 设置信息 nvarchar(1500));
create table 基本信息 (系统编号 nvarchar(50), 初诊日期 nvarchar(50), 病历号 nvarchar(50), 姓名 nvarchar(50), 性别 nvarchar(50), 年龄 nvarchar(50), 座机 nvarchar(50), 手机 nvarchar(50), 病例类型 nvarchar(50), 住址 nvarchar(200), 邮箱 nvarchar(200), 职业 nvarchar(150), 备注 nvarchar(1000), 表集合 nvarchar(4000));
create table 病情记录 (病历编号 nvarchar(50), 记录日期 nvarchar(200), 主诉 nvarchar(500), 本次病情 nvarchar(2000), 现病史 nvarchar(2000), 既往病史 nvarchar(2000), 症状体征 nvarchar(2000), 辅助检查 nvarchar(2000), 图片 nvarchar(500), 病情编号 nvarchar(50));
create table 诊断 (病历编号 nvarchar(50), 诊断日期 nvarchar(50), 诊断 nvarchar(2000), 诊断编号 nvarchar(50));
create table 病因诱因 (病因编号 nvarchar(50), 病历编号 nvarchar(50), 记录日期 nvarchar(50), 病因 nvarchar(500), 病因描述 nvarchar(500), 病因控制方法 nvarchar(500), 病因控制情况 nvarchar(500), 诱因 nvarchar(500), 诱因描述 nvarchar(500), 诱因控制方法 nvarchar(500), 诱因控制情况 nvarchar(500));
create table 医嘱 (医嘱编号 nvarchar(50), 病历编号 nvarchar(50), 记录日期 nvarchar(50), 医嘱 nvarchar(2000));
create table 处方 (处方编号 nvarchar(50), 病历编号 nvarchar(50), 处方日期 nvarchar(50), 药 nvarchar(500), 剂量 nvarchar(500), 煎法 nvarchar(500), 方序 nvarchar(500), 付 nvarchar(500), 服法 nvarchar(500));
create table 疗效 (疗效编号 nvarchar(50), 病历编号 nvarchar(50), 评价日期 nvarchar(50), 疗效描述 nvarchar(500), 疗效评价 nvarchar(50), 疗效分析 nvarchar(1000));
create table 图片 (图片编号 nvarchar(50), 图片类型 nvarchar(50), 图片 image);
-- Herb catalogue: 剂量 (doses) and 煎法 (preparation notes) are comma-separated, the first one is the
-- default; 组方 (formulas) is "name:herb、herb;name:herb、herb".
create table 药库 (药品编号 nvarchar(50), 处方用名 nvarchar(50), 拼音 nvarchar(50), 类别 nvarchar(50), 剂量 nvarchar(200), 性味 nvarchar(200), 归经 nvarchar(200), 组方 nvarchar(2000), 功效 nvarchar(500), 主治 nvarchar(500), 煎法 nvarchar(200));

insert into 用户表 values ('admin', '123456');
insert into 设置 values ('默认用户名', 'admin');
insert into 药库 values ('1', '麻黄', 'mh', '解表药', '6,9', '辛、微苦，温', '肺、膀胱', '麻黄汤:麻黄、桂枝、杏仁、甘草;三拗汤:麻黄、杏仁、甘草', '发汗解表', '风寒感冒', '先煎,去沫');
insert into 药库 values ('2', '桂枝', 'gz', '解表药', '6,9', '辛、甘，温', '心、肺、膀胱', '', '发汗解肌', '风寒感冒', '');
insert into 药库 values ('3', '杏仁', 'xr', '止咳平喘药', '9,6', '苦，微温', '肺、大肠', '', '止咳平喘', '咳嗽气喘', '后下');
insert into 药库 values ('4', '甘草', 'gc', '补虚药', '3,6', '甘，平', '心、肺、脾、胃', '', '补脾益气', '脾胃虚弱', '');
insert into 药库 values ('5', '附子', 'fz', '温里药', '9,15', '辛、甘，大热', '心、肾、脾', '', '回阳救逆', '亡阳虚脱', '先煎');
