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
