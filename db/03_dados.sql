-- Seed: three companies; users with CPFs: Ana with only a legacy password (senha123), Bruno with only a
-- hash (gerente2024), Carla inactive (inativa1), Diego without a role (operador1).
SET search_path = dbo, public;

INSERT INTO GC_Empresas (ID_Empresa, DS_Empresa, NM_Fantasia) VALUES
    (1, 'CONSTRUTORA EXEMPLO LTDA', 'Construtora Exemplo'),
    (2, 'INCORPORADORA MODELO S.A.', ''),
    (3, 'SERVIÇOS DEMONSTRAÇÃO EIRELI', 'Demonstração');

INSERT INTO GC_Usuarios (ID_Usuario, NM_Usuario, NR_CPF, DS_Senha, IN_Inativo, IN_Diretoria, IN_Gerente, IN_Coordenador) VALUES
    (1, 'Ana Diretora',   '111.444.777-35', 'senha123', 0, 1, 0, 0),
    (2, 'Bruno Gerente',  '529.982.247-25', NULL,       0, 0, 1, 0),
    (3, 'Carla Inativa',  '123.456.789-09', 'inativa1', 1, 0, 0, 0),
    (4, 'Diego Operador', '987.654.321-00', 'operador1', 0, 0, 0, 0);

INSERT INTO GC_UsuarioSenha (ID_Usuario, DS_Hash) VALUES
    (2, 'PBKDF2$SHA256$600000$EBESExQVFhcYGRobHB0eHw==$on4wJm4F+8hjOJD1wevpiHeNRajn6XdSOWtBQ/b9Qvg=');

INSERT INTO GC_SenhaConfig (ID_Config, IN_ApagarSenhaAntiga) VALUES (1, 0);

INSERT INTO GC_AcEmpresas (ID_Empresa, ID_Usuario) VALUES (1, 1), (2, 1), (3, 1), (1, 2), (1, 4);

INSERT INTO GC_Lembretes (DS_Lembrete, DT_Lembrete, TP_Repetir, ID_Empresa, IN_Todos, ID_UsuarioDest, ID_Usuario) VALUES
    ('RENOVAR O SEGURO DA OBRA', date_trunc('hour', LOCALTIMESTAMP) + interval '1 day', 'ANUAL', 1, 0, NULL, 1),
    ('REUNIÃO DE PLANEJAMENTO', date_trunc('hour', LOCALTIMESTAMP) + interval '2 days', 'MENSAL', 1, 0, 4, 2);

-- Indicators: Ana sees several units, one MENOR above zero (it blinks) and one at zero (no card); Bruno's
-- are all zero ("NENHUM AVISO"); Diego has none.
INSERT INTO GMI_KPI (ID_KPI, DS_Modulo, DS_KPI, DS_Onde, DS_Unidade, TP_Sentido, VL_Meta, IN_Aviso) VALUES
    (1, 'GF',   'CONTAS A PAGAR VENCIDAS',        'GF > CONTAS A PAGAR',      'R$', 'MENOR', 0,        1),
    (2, 'GF',   'RECEITA DO MÊS',                 'GF > FLUXO DE CAIXA',      'R$', 'MAIOR', 150000,   0),
    (3, 'GEMP', 'AVANÇO FÍSICO DA OBRA',          'GEMP > CRONOGRAMA',        '%',  'MAIOR', 60,       0),
    (4, 'GEMP', 'LEADS SEM RETORNO',              'GEMP > LEADS',             '',   'MENOR', 5,        1),
    (5, 'GS',   'PEDIDOS DE COMPRA PENDENTES',    'GS > PEDIDOS',             '',   'MENOR', 10,       0),
    (6, 'GS',   'ITENS ABAIXO DO ESTOQUE MÍNIMO', 'GS > ESTOQUE',             '',   'MENOR', NULL,     1),
    (7, 'GEMP', 'DESVIO DO ORÇAMENTO',            'GEMP > ORÇAMENTO',         '%',  'MENOR', 5,        0),
    (8, 'GF',   'TÍTULOS EM ATRASO',              'GF > CONTAS A RECEBER',    'R$', 'MENOR', 0,        1);

INSERT INTO GMI_KPIValores (ID_KPI, VL_KPI, DT_UltAtual) VALUES
    (1, 12345.67, LOCALTIMESTAMP(0) - interval '10 minutes'),
    (2, 180500.00, LOCALTIMESTAMP(0) - interval '5 minutes'),
    (3, 47.50, LOCALTIMESTAMP(0) - interval '1 hour'),
    (4, 8, LOCALTIMESTAMP(0) - interval '20 minutes'),
    (5, 3, LOCALTIMESTAMP(0) - interval '30 minutes'),
    (6, 0, LOCALTIMESTAMP(0) - interval '2 hours'),
    (7, 7.25, LOCALTIMESTAMP(0) - interval '15 minutes'),
    (8, 0, LOCALTIMESTAMP(0) - interval '3 minutes');

INSERT INTO GMI_KPIUsuarios (ID_KPI, ID_Usuario) VALUES (1, 1), (2, 1), (3, 1), (4, 1), (6, 1), (6, 2), (8, 2);

-- Dashboards: one of a project, with more indicators than a screen holds; one of the whole company
INSERT INTO GEmp_Empreendimentos (ID_Empreen, NM_Empreen) VALUES (1, 'Residencial Jardim das Flores');

INSERT INTO GMI_Painel (ID_Painel, DS_Painel, ID_Empresa, ID_Empreen, QT_KPITela, QT_SegTroca) VALUES
    (1, 'PAINEL DA OBRA', 1, 1, 4, 10),
    (2, 'PAINEL FINANCEIRO', 2, NULL, NULL, NULL);

INSERT INTO GMI_PainelKPI (ID_Painel, ID_KPI, NR_Ordem) VALUES
    (1, 3, 1), (1, 7, 2), (1, 4, 3), (1, 5, 4), (1, 6, 5), (1, 2, 6),
    (2, 1, 1), (2, 2, 2), (2, 8, 3);

-- Files: overdue, due today, tomorrow, within the type's warning days, and out of the window
INSERT INTO GC_TpArq (ID_TpArq, DS_TpArq, QT_DiasAviso) VALUES (1, 'ALVARÁS E LICENÇAS', 15), (2, 'CONTRATOS', NULL);

INSERT INTO GA_Arquivos (ID_Arquivo, ID_Empresa, ID_TpArquivo, NM_Arquivo, DS_Exten, DT_Val, DT_Inclu, ST_Arquivo, ID_UsuarioInclu, TP_Origem) VALUES
    (1, 1, 1, 'ALVARÁ DE CONSTRUÇÃO',      '.pdf', CURRENT_DATE - 3,  LOCALTIMESTAMP(0), 'A', 1, 'V'),
    (2, 1, 2, 'CONTRATO DE LOCAÇÃO',       '.pdf', CURRENT_DATE,      LOCALTIMESTAMP(0), 'A', 1, 'V'),
    (3, 2, 1, 'LICENÇA AMBIENTAL',         '.pdf', CURRENT_DATE + 1,  LOCALTIMESTAMP(0), 'A', 1, 'V'),
    (4, 2, 1, 'CERTIFICADO DOS BOMBEIROS', '.pdf', CURRENT_DATE + 10, LOCALTIMESTAMP(0), 'A', 1, 'V'),
    (5, 1, 1, 'HABITE-SE',                 '.pdf', CURRENT_DATE + 20, LOCALTIMESTAMP(0), 'A', 1, 'V'),
    (6, 3, 2, 'CONTRATO DE SERVIÇO',       '.pdf', CURRENT_DATE + 45, LOCALTIMESTAMP(0), 'A', 1, 'V'),
    (7, 3, NULL, 'PROCURAÇÃO',             '.pdf', NULL,              LOCALTIMESTAMP(0), 'A', 1, 'V');

INSERT INTO GA_Config (ID_Config, IN_ConfAPI, IN_ConfPastaLocal, DS_PastaRaiz, IN_MovArquivo) VALUES (1, 0, 0, '', 0);
