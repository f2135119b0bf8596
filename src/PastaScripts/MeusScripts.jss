; Script de exemplo instalado nas configurações do usuário
