-- Version 101 (NaturezaDados) of CatalogoScripts: the official natures of operation (table NaturezaOficial), read by
-- the natures register's "Catálogo" (FrmEscolheNaturezaOficial) and by the general tax's suggestion (FrmImpostoGeral):
-- the common sale, return, transfer and remittance natures, their CFOPs inside/outside the state and abroad, and
-- the CST/CSOSN most used with them. NomeNfe is the natOp the register takes: up to 60 characters, no accents.
INSERT INTO NaturezaOficial (Tipo, NomeNfe, DescricaoOficial, Grupo, CfopDentro, CfopFora, CfopExterior, Devolucao, CstIcmsNormal, CsosnSimples, CstPisCofins, CstIpi) VALUES
('Saida', 'VENDA DE PRODUCAO DO ESTABELECIMENTO', 'Venda de produção do estabelecimento', 'Venda', '5101', '6101', '7101', 0, '00', '101', '01', '50'),
('Saida', 'VENDA DE MERCADORIA', 'Venda de mercadoria adquirida ou recebida de terceiros', 'Venda', '5102', '6102', '7102', 0, '00', '102', '01', ''),
('Saida', 'VENDA DE MERCADORIA COM ST', 'Venda de mercadoria adquirida ou recebida de terceiros sujeita ao regime de substituição tributária, como contribuinte substituído', 'Venda', '5405', '6404', '', 0, '60', '500', '01', ''),
('Saida', 'DEVOLUCAO DE COMPRA PARA INDUSTRIALIZACAO', 'Devolução de compra para industrialização ou produção rural', 'Devolução', '5201', '6201', '7201', 1, '00', '900', '49', ''),
('Saida', 'DEVOLUCAO DE COMPRA PARA COMERCIALIZACAO', 'Devolução de compra para comercialização', 'Devolução', '5202', '6202', '7202', 1, '00', '900', '49', ''),
('Saida', 'TRANSFERENCIA DE MERCADORIA', 'Transferência de mercadoria adquirida ou recebida de terceiros', 'Transferência', '5152', '6152', '', 0, '41', '400', '49', ''),
('Saida', 'REMESSA EM BONIFICACAO', 'Remessa em bonificação, doação ou brinde', 'Remessa', '5910', '6910', '', 0, '00', '102', '49', ''),
('Saida', 'REMESSA PARA DEMONSTRACAO', 'Remessa de mercadoria ou bem para demonstração', 'Remessa', '5912', '6912', '', 0, '40', '400', '49', ''),
('Saida', 'REMESSA PARA CONSERTO', 'Remessa de mercadoria ou bem para conserto ou reparo', 'Remessa', '5915', '6915', '', 0, '50', '400', '49', ''),
('Saida', 'OUTRA SAIDA', 'Outra saída de mercadoria ou prestação de serviço não especificada', 'Outras', '5949', '6949', '7949', 0, '90', '900', '49', ''),
('Entrada', 'COMPRA PARA COMERCIALIZACAO', 'Compra para comercialização', 'Compra', '1102', '2102', '3102', 0, '', '', '', ''),
('Entrada', 'DEVOLUCAO DE VENDA', 'Devolução de venda de mercadoria adquirida ou recebida de terceiros', 'Devolução', '1202', '2202', '3202', 1, '', '', '', ''),
('Entrada', 'TRANSFERENCIA PARA COMERCIALIZACAO', 'Transferência para comercialização', 'Transferência', '1152', '2152', '', 0, '', '', '', ''),
('Entrada', 'RETORNO DE DEMONSTRACAO', 'Retorno de mercadoria ou bem remetido para demonstração', 'Remessa', '1913', '2913', '', 0, '', '', '', ''),
('Entrada', 'RETORNO DE CONSERTO', 'Retorno de mercadoria ou bem remetido para conserto ou reparo', 'Remessa', '1916', '2916', '', 0, '', '', '', '');
